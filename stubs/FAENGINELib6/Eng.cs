// Stand-in for the engine control (CLSID 5785d986-4c86-4792-8623-bbd1a1590cbb), an ActiveX control
// that reads and writes tags on factory devices and can't be had here. Its "devices" are text files
// of address=value lines; units, folders and tags are held in memory, and its events go to the sinks
// advised on its connection point.
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Windows.Forms;

namespace FAENGINELib6 {
    [Guid("5785d986-4c86-4792-8623-bbd1a1590cbb")]
    public class Eng : _DFAEngine, IConnectionPointContainer, IConnectionPoint {
        public const int ErrArgument = 1;
        public const int ErrUnknownUnit = 2;
        public const int ErrUnknownFolder = 3;
        public const int ErrUnknownTag = 4;
        public const int ErrNameExists = 5;
        public const int ErrNotConnected = 6;
        public const int ErrDeviceUnreadable = 7;
        public const int ErrAddressMissing = 8;
        public const int ErrFileMissing = 9;

        // A unit, folder or tag: its parameter string and, below it, its folders or tags.
        private class Item {
            public string Name;
            public string Param;
            public List<Item> Items = new List<Item>();
            public bool Connected;
            public bool Updating;
            public object Value;
            public bool Initialized;
            public int State;

            public string this[string key] {
                get {
                    foreach (string pair in Param.Split(',')) {
                        string[] keyValue = pair.Split(new[] { '=' }, 2);
                        if (keyValue.Length == 2 && keyValue[0].Trim().Equals(key, StringComparison.OrdinalIgnoreCase)) {
                            return keyValue[1].Trim();
                        }
                    }
                    return null;
                }
            }
        }

        private readonly List<Item> units = new List<Item>();
        private readonly Dictionary<int, _DFAEngineEvents> sinks = new Dictionary<int, _DFAEngineEvents>();
        private int nextCookie = 1;
        private Timer updateTimer;
        private bool errLogWritten;
        private string accessLogFileName;
        private int accessLogNum;
        private int accessLogCount;

        public string AccessPath { get; set; } = AppDomain.CurrentDomain.BaseDirectory;
        public bool AutoConnect { get; set; }
        public string AutoLoadFileName { get; set; } = "";
        public bool AutoLoadFile { get; set; }
        public bool AutoUpdate { get; set; }
        public bool VisibleEx { get; set; } = true;
        public string ErrLogFileName { get; set; } = "ErrLog.txt";
        public bool ErrLog { get; set; }
        public int ErrCode { get; set; }
        public string ErrMessage { get; set; } = "";
        public bool ErrLogOverWrite { get; set; }
        public bool ErrLogAddDateToFileName { get; set; }
        public bool ErrLogSaveDays { get; set; }
        public int ErrLogSaveDaysTerm { get; set; } = 30;

        public Eng() {
            // The design-time properties come from the program's settings, under their own names.
            foreach (PropertyInfo property in typeof(_DFAEngine).GetProperties()) {
                string setting = ConfigurationManager.AppSettings[property.Name];
                if (setting != null) {
                    property.SetValue(this, Convert.ChangeType(setting, property.PropertyType, CultureInfo.InvariantCulture));
                }
            }
            if (AutoLoadFile) {
                LoadFile(Missing.Value);
            }
            if (AutoConnect) {
                Connect(Missing.Value);
            }
            if (AutoUpdate) {
                StartUpdate(Missing.Value);
            }
        }

        // ---- errors and the error log

        private bool Fail(int code, string message) {
            ErrCode = code;
            ErrMessage = message;
            Raise(sink => sink.ErrorOccured(code, message));
            WriteErrorLog("Error " + code, message);
            return false;
        }

        public bool WriteErrorLog(string title, string message) {
            if (!ErrLog) {
                return false;
            }
            string path = Resolve(ErrLogFileName);
            string directory = Path.GetDirectoryName(path);
            string baseName = Path.GetFileNameWithoutExtension(path);
            string extension = Path.GetExtension(path);
            if (ErrLogAddDateToFileName) {
                path = Path.Combine(directory, baseName + DateTime.Today.ToString("yyyyMMdd") + extension);
            }
            try {
                if (ErrLogSaveDays) {
                    foreach (string old in Directory.GetFiles(directory, baseName + "????????" + extension)) {
                        DateTime date;
                        string stamp = Path.GetFileNameWithoutExtension(old).Substring(baseName.Length);
                        if (DateTime.TryParseExact(stamp, "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, out date)
                            && date < DateTime.Today.AddDays(-ErrLogSaveDaysTerm)) {
                            File.Delete(old);
                        }
                    }
                }
                string line = DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss") + "\t" + title + "\t" + message + Environment.NewLine;
                if (ErrLogOverWrite && !errLogWritten) {
                    File.WriteAllText(path, line);
                } else {
                    File.AppendAllText(path, line);
                }
                errLogWritten = true;
                return true;
            } catch (Exception exception) when (exception is IOException || exception is UnauthorizedAccessException) {
                return false;
            }
        }

        // ---- the configuration

        private string Resolve(string fileName) {
            return Path.Combine(AccessPath, fileName);
        }

        private static bool Omitted(object argument) {
            return argument == null || argument is Missing;
        }

        private bool Find(List<Item> items, string name, int code, string kind, out Item item) {
            item = items.FirstOrDefault(candidate => candidate.Name == name);
            return item != null || Fail(code, "Unknown " + kind + ": " + name);
        }

        private bool FindFolder(string unitName, string folderName, out Item folder) {
            Item unit;
            folder = null;
            return Find(units, unitName, ErrUnknownUnit, "unit", out unit)
                && Find(unit.Items, folderName, ErrUnknownFolder, "folder", out folder);
        }

        private bool FindTag(string unitName, string folderName, string tagName, out Item tag) {
            Item folder;
            tag = null;
            return FindFolder(unitName, folderName, out folder)
                && Find(folder.Items, tagName, ErrUnknownTag, "tag", out tag);
        }

        private bool FindTag(string tagPath, out Item unit, out Item tag) {
            string[] names = (tagPath ?? "").Split('.');
            unit = null;
            tag = null;
            if (names.Length != 3) {
                return Fail(ErrArgument, "Bad tag path: " + tagPath);
            }
            return Find(units, names[0], ErrUnknownUnit, "unit", out unit) && FindTag(names[0], names[1], names[2], out tag);
        }

        // The units an optional unit name selects: all of them when it is left out.
        private bool SelectUnits(object unitName, out List<Item> selected) {
            Item unit;
            selected = new List<Item>();
            if (Omitted(unitName)) {
                selected.AddRange(units);
            } else if (Find(units, Convert.ToString(unitName), ErrUnknownUnit, "unit", out unit)) {
                selected.Add(unit);
            } else {
                return false;
            }
            return true;
        }

        private bool Add(List<Item> items, string parmStr) {
            Item item = new Item { Param = (parmStr ?? "").Trim() };
            item.Name = item["Name"];
            if (string.IsNullOrEmpty(item.Name)) {
                return Fail(ErrArgument, "No Name in: " + parmStr);
            }
            if (items.Any(other => other.Name == item.Name)) {
                return Fail(ErrNameExists, "Name already there: " + item.Name);
            }
            items.Add(item);
            return true;
        }

        private bool Delete(List<Item> items, string name, int code, string kind) {
            Item item;
            return Find(items, name, code, kind, out item) && items.Remove(item);
        }

        public bool AddUnit(string parmStr) {
            return Add(units, parmStr);
        }

        public bool DelUnit(string unitName) {
            return Delete(units, unitName, ErrUnknownUnit, "unit");
        }

        public bool AddFolder(string unitName, string parmStr) {
            Item unit;
            return Find(units, unitName, ErrUnknownUnit, "unit", out unit) && Add(unit.Items, parmStr);
        }

        public bool DelFolder(string unitName, string folderName) {
            Item unit;
            return Find(units, unitName, ErrUnknownUnit, "unit", out unit) && Delete(unit.Items, folderName, ErrUnknownFolder, "folder");
        }

        public bool AddTag(string unitName, string folderName, string parmStr) {
            Item folder;
            return FindFolder(unitName, folderName, out folder) && Add(folder.Items, parmStr);
        }

        public bool DelTag(string unitName, string folderName, string tagName) {
            Item folder;
            return FindFolder(unitName, folderName, out folder) && Delete(folder.Items, tagName, ErrUnknownTag, "tag");
        }

        public void ClearAll() {
            units.Clear();
        }

        private string NameAt(List<Item> items, int index, string kind) {
            if (index < 0 || index >= items.Count) {
                Fail(ErrArgument, "No " + kind + " at index " + index);
                return null;
            }
            return items[index].Name;
        }

        public int GetUnitCount() {
            return units.Count;
        }

        public string GetUnitName(int unitId) {
            return NameAt(units, unitId, "unit");
        }

        public string GetUnitParam(string unitName) {
            Item unit;
            return Find(units, unitName, ErrUnknownUnit, "unit", out unit) ? unit.Param : null;
        }

        public int GetFolderCount(string unitName) {
            Item unit;
            return Find(units, unitName, ErrUnknownUnit, "unit", out unit) ? unit.Items.Count : -1;
        }

        public string GetFolderName(string unitName, int folderId) {
            Item unit;
            return Find(units, unitName, ErrUnknownUnit, "unit", out unit) ? NameAt(unit.Items, folderId, "folder") : null;
        }

        public string GetFolderParam(string unitName, string folderName) {
            Item folder;
            return FindFolder(unitName, folderName, out folder) ? folder.Param : null;
        }

        public int GetTagCount(string unitName, string folderName) {
            Item folder;
            return FindFolder(unitName, folderName, out folder) ? folder.Items.Count : -1;
        }

        public string GetTagName(string unitName, string folderName, int tagId) {
            Item folder;
            return FindFolder(unitName, folderName, out folder) ? NameAt(folder.Items, tagId, "tag") : null;
        }

        public string GetTagParam(string unitName, string folderName, string tagName) {
            Item tag;
            return FindTag(unitName, folderName, tagName, out tag) ? tag.Param : null;
        }

        public string GetTagAddress(string unitName, string folderName, string tagName) {
            Item tag;
            return FindTag(unitName, folderName, tagName, out tag) ? tag["Address"] : null;
        }

        // ---- configuration files: "Unit parm", "Folder unit parm" and "Tag unit folder parm" lines

        private bool ConfigurationFile(object fileName, out string path) {
            string name = Omitted(fileName) ? AutoLoadFileName : Convert.ToString(fileName);
            path = string.IsNullOrEmpty(name) ? null : Resolve(name);
            return path != null || Fail(ErrArgument, "No file name");
        }

        public bool LoadFile([Optional] object fileName) {
            string path;
            if (!ConfigurationFile(fileName, out path)) {
                return false;
            }
            if (!File.Exists(path)) {
                return Fail(ErrFileMissing, "File missing: " + path);
            }
            ClearAll();
            foreach (string line in File.ReadAllLines(path).Where(line => line.Trim().Length > 0)) {
                string[] words = line.Trim().Split(new[] { ' ' }, 4);
                int kind = Array.IndexOf(new[] { "Unit", "Folder", "Tag" }, words[0]);
                if (kind < 0 || words.Length < kind + 2) {
                    return Fail(ErrArgument, "Bad line in " + path + ": " + line);
                }
                string parmStr = string.Join(" ", words.Skip(kind + 1));
                if (!(kind == 0 ? AddUnit(parmStr) : kind == 1 ? AddFolder(words[1], parmStr) : AddTag(words[1], words[2], parmStr))) {
                    return false;
                }
            }
            return true;
        }

        public bool SaveFile([Optional] object fileName) {
            string path;
            if (!ConfigurationFile(fileName, out path)) {
                return false;
            }
            List<string> lines = new List<string>();
            foreach (Item unit in units) {
                lines.Add("Unit " + unit.Param);
                foreach (Item folder in unit.Items) {
                    lines.Add("Folder " + unit.Name + " " + folder.Param);
                    lines.AddRange(folder.Items.Select(tag => "Tag " + unit.Name + " " + folder.Name + " " + tag.Param));
                }
            }
            try {
                File.WriteAllLines(path, lines);
                return true;
            } catch (Exception exception) when (exception is IOException || exception is UnauthorizedAccessException) {
                return Fail(ErrFileMissing, "Can't write " + path + ": " + exception.Message);
            }
        }

        // ---- devices: text files of address=value lines

        private static object ParseValue(string text) {
            int integer;
            double real;
            if (int.TryParse(text, NumberStyles.Integer, CultureInfo.InvariantCulture, out integer)) {
                return integer;
            }
            if (double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, out real)) {
                return real;
            }
            return text;
        }

        private void LogAccess(string what, Stopwatch watch) {
            if (accessLogFileName == null) {
                return;
            }
            File.AppendAllText(Resolve(accessLogFileName), DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") + "\t" + what + "\t" + watch.ElapsedMilliseconds + Environment.NewLine);
            if (++accessLogCount >= accessLogNum) {
                StopAccessTimeLog();
            }
        }

        // Reads the whole device of a connected unit; null (with the error set) when that fails.
        private Dictionary<string, string> ReadDevice(Item unit) {
            if (!unit.Connected) {
                Fail(ErrNotConnected, "Not connected: " + unit.Name);
                return null;
            }
            Stopwatch watch = Stopwatch.StartNew();
            string path = Resolve(unit["Device"] ?? "");
            Dictionary<string, string> device = new Dictionary<string, string>();
            try {
                foreach (string line in File.ReadAllLines(path)) {
                    string[] addressValue = line.Split(new[] { '=' }, 2);
                    if (addressValue.Length == 2) {
                        device[addressValue[0].Trim()] = addressValue[1].Trim();
                    }
                }
            } catch (Exception exception) when (exception is IOException || exception is UnauthorizedAccessException) {
                Fail(ErrDeviceUnreadable, "Device file unreadable: " + path);
                return null;
            }
            LogAccess("Read " + unit.Name, watch);
            return device;
        }

        private bool WriteDevice(Item unit, Dictionary<string, string> values) {
            Dictionary<string, string> device = ReadDevice(unit);
            if (device == null) {
                return false;
            }
            Stopwatch watch = Stopwatch.StartNew();
            foreach (KeyValuePair<string, string> value in values) {
                device[value.Key] = value.Value;
            }
            string path = Resolve(unit["Device"]);
            try {
                File.WriteAllLines(path, device.Select(addressValue => addressValue.Key + "=" + addressValue.Value));
            } catch (Exception exception) when (exception is IOException || exception is UnauthorizedAccessException) {
                return Fail(ErrDeviceUnreadable, "Device file unwritable: " + path);
            }
            LogAccess("Write " + unit.Name, watch);
            return true;
        }

        private bool ValueAt(Dictionary<string, string> device, string tagPath, Item tag, out object value) {
            string text;
            value = null;
            if (device == null) {
                return false;
            }
            if (!device.TryGetValue(tag["Address"] ?? "", out text)) {
                return Fail(ErrAddressMissing, "Address missing for " + tagPath + ": " + tag["Address"]);
            }
            value = ParseValue(text);
            return true;
        }

        // ---- connection

        private void SetConnected(Item unit, bool connected) {
            if (unit.Connected != connected) {
                unit.Connected = connected;
                foreach (Item tag in unit.Items.SelectMany(folder => folder.Items)) {
                    tag.Initialized = false;
                }
                Raise(sink => sink.StateChanged(unit.Name, connected ? 1 : 0));
            }
        }

        public bool Connect([Optional] object unitName) {
            List<Item> selected;
            bool connected = SelectUnits(unitName, out selected);
            foreach (Item unit in selected) {
                string path = Resolve(unit["Device"] ?? "");
                if (File.Exists(path)) {
                    SetConnected(unit, true);
                } else {
                    connected = Fail(ErrDeviceUnreadable, "Device file missing for " + unit.Name + ": " + path);
                }
            }
            return connected;
        }

        public bool DisConnect([Optional] object unitName) {
            List<Item> selected;
            if (!SelectUnits(unitName, out selected)) {
                return false;
            }
            foreach (Item unit in selected) {
                SetConnected(unit, false);
            }
            return true;
        }

        public int GetUnitState(string unitName) {
            Item unit;
            return Find(units, unitName, ErrUnknownUnit, "unit", out unit) ? (unit.Connected ? 1 : 0) : -1;
        }

        // The folders that an optional unit and folder name select, with their units.
        private bool SelectFolders(object unitName, object folderName, out List<Tuple<Item, Item>> selected) {
            List<Item> selectedUnits;
            selected = new List<Tuple<Item, Item>>();
            if (!SelectUnits(unitName, out selectedUnits)) {
                return false;
            }
            foreach (Item unit in selectedUnits) {
                Item folder;
                if (Omitted(folderName)) {
                    selected.AddRange(unit.Items.Select(each => Tuple.Create(unit, each)));
                } else if (Find(unit.Items, Convert.ToString(folderName), ErrUnknownFolder, "folder", out folder)) {
                    selected.Add(Tuple.Create(unit, folder));
                } else {
                    return false;
                }
            }
            return true;
        }

        public bool AliveTest([Optional] object unitName, [Optional] object folderName) {
            List<Tuple<Item, Item>> selected;
            bool alive = SelectFolders(unitName, folderName, out selected);
            foreach (Item unit in selected.Select(pair => pair.Item1).Distinct()) {
                if (ReadDevice(unit) == null) {
                    SetConnected(unit, false);
                    alive = false;
                }
            }
            return alive;
        }

        // ---- reading and writing

        public bool ReadVal(string tagPath, ref object value) {
            Item unit, tag;
            object read;
            if (!FindTag(tagPath, out unit, out tag) || !ValueAt(ReadDevice(unit), tagPath, tag, out read)) {
                return false;
            }
            value = tag.Value = read;
            return true;
        }

        public bool WriteVal(string tagPath, object value) {
            Item unit, tag;
            string text = Convert.ToString(value, CultureInfo.InvariantCulture);
            if (!FindTag(tagPath, out unit, out tag)) {
                return false;
            }
            if (string.IsNullOrEmpty(tag["Address"])) {
                return Fail(ErrAddressMissing, "No address for " + tagPath);
            }
            if (!WriteDevice(unit, new Dictionary<string, string> { { tag["Address"], text } })) {
                return false;
            }
            tag.Value = ParseValue(text);
            return true;
        }

        public object GetVal(string tagPath) {
            Item unit, tag;
            return FindTag(tagPath, out unit, out tag) ? tag.Value : null;
        }

        public object get_Value(string tagPath) {
            return GetVal(tagPath);
        }

        public bool SetVal(string tagPath, object value) {
            return WriteVal(tagPath, value);
        }

        public void set_Value(string tagPath, object value) {
            WriteVal(tagPath, value);
        }

        private bool Paths(int count, object tagPaths, out string[] paths) {
            Array array = tagPaths as Array;
            paths = null;
            if (array == null || count < 0 || count > array.Length) {
                return Fail(ErrArgument, "Bad tag paths for count " + count);
            }
            paths = array.Cast<object>().Take(count).Select(path => Convert.ToString(path)).ToArray();
            return true;
        }

        public bool ReadVals(int count, object tagPaths, ref object values, ref object results) {
            string[] paths;
            if (!Paths(count, tagPaths, out paths)) {
                return false;
            }
            object[] read = new object[count];
            int[] codes = new int[count];
            for (int index = 0; index < count; index++) {
                codes[index] = ReadVal(paths[index], ref read[index]) ? 0 : ErrCode;
            }
            values = read;
            results = codes;
            return codes.All(code => code == 0);
        }

        public bool WriteVals(int count, object tagPaths, object values, ref object results) {
            string[] paths;
            object[] written = (values as Array)?.Cast<object>().ToArray();
            if (!Paths(count, tagPaths, out paths)) {
                return false;
            }
            if (written == null || written.Length < count) {
                return Fail(ErrArgument, "Bad values for count " + count);
            }
            int[] codes = new int[count];
            for (int index = 0; index < count; index++) {
                codes[index] = WriteVal(paths[index], written[index]) ? 0 : ErrCode;
            }
            results = codes;
            return codes.All(code => code == 0);
        }

        // ---- refreshes and the cyclic update

        private void RefreshTag(string tagPath, Item tag, Dictionary<string, string> device) {
            object value;
            bool read = ValueAt(device, tagPath, tag, out value);
            int state = read ? 0 : ErrCode;
            if (state != tag.State) {
                tag.State = state;
                Raise(sink => sink.ValueStateChanged(tagPath, state));
            }
            if (!read) {
                return;
            }
            object last = tag.Value;
            bool initialized = tag.Initialized;
            tag.Value = value;
            tag.Initialized = true;
            if (!initialized) {
                Raise(sink => sink.ValueInitialize(tagPath, value));
            } else if (!Equals(last, value)) {
                Raise(sink => sink.ValueChanged(tagPath, value));
            }
            Raise(sink => sink.ValueRefresh(tagPath, value));
            if (!(value is int || value is double)) {
                return;
            }
            double number = Convert.ToDouble(value);
            double limit;
            if (double.TryParse(tag["High"], NumberStyles.Float, CultureInfo.InvariantCulture, out limit) && number > limit) {
                Raise(sink => sink.ValueOverLimit(tagPath, value));
            }
            if (!initialized || !(last is int || last is double)) {
                return;
            }
            double before = Convert.ToDouble(last);
            if (double.TryParse(tag["Rate"], NumberStyles.Float, CultureInfo.InvariantCulture, out limit) && Math.Abs(number - before) > limit) {
                Raise(sink => sink.ValueRapidChanged(tagPath, value));
            }
            if (before == 0 && number != 0) {
                Raise(sink => sink.ValueBitOn(tagPath, value));
            } else if (before != 0 && number == 0) {
                Raise(sink => sink.ValueBitOff(tagPath, value));
            }
        }

        private bool Refresh(object unitName, object folderName, bool write) {
            List<Tuple<Item, Item>> selected;
            bool refreshed = SelectFolders(unitName, folderName, out selected);
            foreach (IGrouping<Item, Item> unitFolders in selected.GroupBy(pair => pair.Item1, pair => pair.Item2)) {
                Item unit = unitFolders.Key;
                if (write) {
                    Dictionary<string, string> values = new Dictionary<string, string>();
                    foreach (Item tag in unitFolders.SelectMany(folder => folder.Items).Where(tag => tag.Value != null && !string.IsNullOrEmpty(tag["Address"]))) {
                        values[tag["Address"]] = Convert.ToString(tag.Value, CultureInfo.InvariantCulture);
                    }
                    refreshed &= WriteDevice(unit, values);
                    continue;
                }
                Dictionary<string, string> device = ReadDevice(unit);
                foreach (Item folder in unitFolders) {
                    foreach (Item tag in folder.Items) {
                        RefreshTag(unit.Name + "." + folder.Name + "." + tag.Name, tag, device);
                        refreshed &= tag.State == 0;
                    }
                }
            }
            return refreshed;
        }

        public bool ReadRefresh([Optional] object unitName, [Optional] object folderName) {
            return Refresh(unitName, folderName, false);
        }

        public bool WriteRefresh([Optional] object unitName, [Optional] object folderName) {
            return Refresh(unitName, folderName, true);
        }

        private bool SetUpdating(object unitName, bool updating) {
            List<Item> selected;
            if (!SelectUnits(unitName, out selected)) {
                return false;
            }
            selected.ForEach(unit => unit.Updating = updating);
            if (updateTimer == null) {
                updateTimer = new Timer { Interval = 1000 };
                updateTimer.Tick += (sender, e) => {
                    foreach (Item unit in units.Where(each => each.Updating && each.Connected).ToList()) {
                        ReadRefresh(unit.Name, Missing.Value);
                    }
                };
            }
            updateTimer.Enabled = units.Any(unit => unit.Updating);
            return true;
        }

        public bool StartUpdate([Optional] object unitName) {
            return SetUpdating(unitName, true);
        }

        public bool StopUpdate([Optional] object unitName) {
            return SetUpdating(unitName, false);
        }

        // ---- access time log

        public bool StartAccessTimeLog(string fileName, int logNum) {
            if (string.IsNullOrEmpty(fileName) || logNum <= 0) {
                return Fail(ErrArgument, "Bad access time log: " + fileName + ", " + logNum);
            }
            File.WriteAllText(Resolve(fileName), "");
            accessLogFileName = fileName;
            accessLogNum = logNum;
            accessLogCount = 0;
            return true;
        }

        public void StopAccessTimeLog() {
            string fileName = accessLogFileName;
            if (fileName != null) {
                accessLogFileName = null;
                Raise(sink => sink.EndAccessTimeLog(fileName));
            }
        }

        // ---- tag editor, licence, about box

        public bool ExecuteTagEditer(string fileName) {
            string editor = ConfigurationManager.AppSettings["TagEditer"];
            if (string.IsNullOrEmpty(editor)) {
                return Fail(ErrFileMissing, "No tag editor is set (appSetting TagEditer)");
            }
            if (string.IsNullOrEmpty(fileName) || !File.Exists(Resolve(fileName))) {
                return Fail(ErrFileMissing, "File missing: " + fileName);
            }
            try {
                Process.Start(editor, "\"" + Resolve(fileName) + "\"");
                return true;
            } catch (System.ComponentModel.Win32Exception exception) {
                return Fail(ErrFileMissing, "Can't start the tag editor " + editor + ": " + exception.Message);
            }
        }

        public bool IsLicensed() {
            return false;
        }

        public void AboutBox() {
            MessageBox.Show("Engine control stand-in: its devices are text files.", "About");
        }

        // ---- events: the connection point

        private void Raise(Action<_DFAEngineEvents> raise) {
            foreach (_DFAEngineEvents sink in sinks.Values.ToList()) {
                raise(sink);
            }
        }

        /// <summary>
        /// This stub throws here, whereas a COM connection point container hands back an enumerator
        /// over its connection points.
        /// </summary>
        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum) {
            throw new NotImplementedException();
        }

        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP) {
            if (riid != typeof(_DFAEngineEvents).GUID) {
                throw new ArgumentException("No connection point for " + riid);
            }
            ppCP = this;
        }

        public void GetConnectionInterface(out Guid pIID) {
            pIID = typeof(_DFAEngineEvents).GUID;
        }

        public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC) {
            ppCPC = this;
        }

        public void Advise(object pUnkSink, out int pdwCookie) {
            pdwCookie = nextCookie++;
            sinks.Add(pdwCookie, (_DFAEngineEvents)pUnkSink);
        }

        public void Unadvise(int dwCookie) {
            sinks.Remove(dwCookie);
        }

        /// <summary>
        /// This stub throws here, whereas a COM connection point hands back an enumerator over its
        /// advised sinks.
        /// </summary>
        public void EnumConnections(out IEnumConnections ppEnum) {
            throw new NotImplementedException();
        }
    }
}
