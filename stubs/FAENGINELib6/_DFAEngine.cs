// Stand-in for the engine control's interop interfaces (see Eng.cs): the members that
// AxFAENGINELib6.AxEng calls, and the events that it forwards.
using System.Runtime.InteropServices;

namespace FAENGINELib6 {
    /// <summary>
    /// Declares the engine's surface as two interfaces with no behavior. _DFAEngine holds the
    /// connection, auto-load and error-log settings, calls that read and write tag values, and
    /// calls that build and query units, folders and tags. _DFAEngineEvents lists callbacks for
    /// value, state and error changes. Nothing here shows how the real control checks tag paths or
    /// reports failures.
    /// </summary>
    public interface _DFAEngine {
        string AccessPath { get; set; }
        bool AutoConnect { get; set; }
        string AutoLoadFileName { get; set; }
        bool AutoLoadFile { get; set; }
        bool AutoUpdate { get; set; }
        bool VisibleEx { get; set; }
        string ErrLogFileName { get; set; }
        bool ErrLog { get; set; }
        int ErrCode { get; set; }
        string ErrMessage { get; set; }
        bool ErrLogOverWrite { get; set; }
        bool ErrLogAddDateToFileName { get; set; }
        bool ErrLogSaveDays { get; set; }
        int ErrLogSaveDaysTerm { get; set; }

        bool WriteErrorLog(string title, string message);
        bool ReadVal(string tagPath, ref object value);
        bool WriteVal(string tagPath, object value);
        object get_Value(string tagPath);
        void set_Value(string tagPath, object value);
        void ClearAll();
        void StopAccessTimeLog();
        bool StartAccessTimeLog(string fileName, int logNum);
        bool ExecuteTagEditer(string fileName);
        bool Connect([Optional] object unitName);
        bool DisConnect([Optional] object unitName);
        bool LoadFile([Optional] object fileName);
        bool SaveFile([Optional] object fileName);
        bool AddUnit(string parmStr);
        bool DelUnit(string unitName);
        bool AddFolder(string unitName, string parmStr);
        bool DelFolder(string unitName, string folderName);
        bool AddTag(string unitName, string folderName, string parmStr);
        bool DelTag(string unitName, string folderName, string tagName);
        bool ReadVals(int count, object tagPaths, ref object values, ref object results);
        bool WriteVals(int count, object tagPaths, object values, ref object results);
        bool AliveTest([Optional] object unitName, [Optional] object folderName);
        bool ReadRefresh([Optional] object unitName, [Optional] object folderName);
        bool WriteRefresh([Optional] object unitName, [Optional] object folderName);
        bool StartUpdate([Optional] object unitName);
        bool StopUpdate([Optional] object unitName);
        int GetFolderCount(string unitName);
        string GetFolderName(string unitName, int folderId);
        string GetFolderParam(string unitName, string folderName);
        int GetUnitCount();
        string GetUnitName(int unitId);
        string GetUnitParam(string unitName);
        int GetUnitState(string unitName);
        int GetTagCount(string unitName, string folderName);
        string GetTagName(string unitName, string folderName, int tagId);
        string GetTagParam(string unitName, string folderName, string tagName);
        object GetVal(string tagPath);
        bool SetVal(string tagPath, object value);
        string GetTagAddress(string unitName, string folderName, string tagName);
        bool IsLicensed();
        void AboutBox();
    }

    [Guid("4bf7a189-cae0-4cc9-9831-cd8e75b7eb5d")]
    public interface _DFAEngineEvents {
        void EndAccessTimeLog(string fileName);
        void ValueChanged(string tagPath, object value);
        void ErrorOccured(int errCode, string errMessage);
        void ValueStateChanged(string tagPath, int state);
        void ValueOverLimit(string tagPath, object value);
        void ValueRapidChanged(string tagPath, object value);
        void ValueInitialize(string tagPath, object value);
        void ValueRefresh(string tagPath, object value);
        void ValueBitOn(string tagPath, object value);
        void ValueBitOff(string tagPath, object value);
        void StateChanged(string unitName, int state);
    }
}
