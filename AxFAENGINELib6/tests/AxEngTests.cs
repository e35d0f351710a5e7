/*
 * Tests that drive the AxEng wrapper the way a program would, each against a fresh temporary
 * folder holding a device file U1.txt. Before every test the constructor activates the control and
 * points it at that folder. It then builds unit U1 with folder F1 and tags T1 to T3, and hooks
 * every event to a handler that appends one text line to a shared list. xUnit makes a new instance
 * for each test, so the folder, control and event list are never shared between tests, and Dispose
 * releases both afterwards. Each test checks return values, ErrCode, the device or log files on
 * disk, and the exact sequence of event lines.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using AxFAENGINELib6;
using FAENGINELib6;
using Xunit;

// AxEng as a program uses it: new AxEng, then CreateControl, on a folder of its own with one unit.
public class AxEngTests : IDisposable {
    /// <summary>
    /// A new GUID per instance keeps the device, configuration and log files of one test away from
    /// every other test.
    /// </summary>
    private readonly string folder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString());
    private readonly AxEng engine = new AxEng();
    private readonly List<string> events = new List<string>();

    /// <summary>
    /// CreateControl has to come before any other member, since an inactive control throws (see the
    /// last test). The device file is written first so that a later Connect finds it.
    /// </summary>
    public AxEngTests() {
        Directory.CreateDirectory(folder);
        // These three lines are read back as the int 5, the double 2.5 and the string "text", as
        // the reading test asserts.
        Device("D1=5", "D2=2.5", "D3=text");
        engine.CreateControl();
        engine.AccessPath = folder;
        Assert.True(engine.AddUnit("Name=U1,Device=U1.txt"));
        Assert.True(engine.AddFolder("U1", "Name=F1"));
        // T1 is the only tag with High and Rate limits, so over-limit, rapid-change and bit events
        // in the refresh test can only come from it.
        Assert.True(engine.AddTag("U1", "F1", "Name=T1,Address=D1,High=100,Rate=10"));
        Assert.True(engine.AddTag("U1", "F1", "Name=T2,Address=D2"));
        Assert.True(engine.AddTag("U1", "F1", "Name=T3,Address=D3"));
        // Handlers are attached after the configuration is built, so only events raised inside a
        // test are logged. ErrorOccured records just the code, so expected lines read like
        // "ErrorOccured 7".
        engine.StateChanged += (sender, e) => events.Add("StateChanged " + e.unitName + " " + e.state);
        engine.ErrorOccured += (sender, e) => events.Add("ErrorOccured " + e.errCode);
        engine.EndAccessTimeLog += (sender, e) => events.Add("EndAccessTimeLog " + e.fileName);
        engine.ValueInitialize += (sender, e) => events.Add("ValueInitialize " + e.tagPath + " " + e.value);
        engine.ValueChanged += (sender, e) => events.Add("ValueChanged " + e.tagPath + " " + e.value);
        engine.ValueStateChanged += (sender, e) => events.Add("ValueStateChanged " + e.tagPath + " " + e.state);
        engine.ValueOverLimit += (sender, e) => events.Add("ValueOverLimit " + e.tagPath + " " + e.value);
        engine.ValueRapidChanged += (sender, e) => events.Add("ValueRapidChanged " + e.tagPath + " " + e.value);
        engine.ValueBitOn += (sender, e) => events.Add("ValueBitOn " + e.tagPath + " " + e.value);
        engine.ValueBitOff += (sender, e) => events.Add("ValueBitOff " + e.tagPath + " " + e.value);
    }

    /// <summary>
    /// The control is released before the folder is deleted.
    /// </summary>
    public void Dispose() {
        engine.Dispose();
        Directory.Delete(folder, true);
    }

    /// <summary>
    /// Replaces the whole device file; with no arguments it leaves an empty file.
    /// </summary>
    private void Device(params string[] lines) {
        File.WriteAllLines(Path.Combine(folder, "U1.txt"), lines);
    }

    private string[] ReadDevice() {
        return File.ReadAllLines(Path.Combine(folder, "U1.txt"));
    }

    // Refreshes once and gives the value events it raised.
    private List<string> Refresh() {
        // Clearing first leaves only the lines raised by this one refresh.
        events.Clear();
        engine.ReadRefresh();
        return events.Where(line => !line.StartsWith("ValueRefresh")).ToList();
    }

    [Fact]
    public void SettingsAreSetAndReadBackThroughTheControl() {
        engine.AutoConnect = true;
        engine.AutoLoadFile = true;
        engine.AutoUpdate = true;
        engine.AutoLoadFileName = "Tags.txt";
        engine.VisibleEx = false;
        engine.ErrLog = true;
        engine.ErrLogFileName = "Err.log";
        engine.ErrLogOverWrite = true;
        engine.ErrLogAddDateToFileName = true;
        engine.ErrLogSaveDays = true;
        engine.ErrLogSaveDaysTerm = 7;
        engine.ErrCode = 3;
        engine.ErrMessage = "message";
        // AccessPath comes last in the expected list because it was set in the constructor rather
        // than here.
        Assert.Equal(new object[] { true, true, true, "Tags.txt", false, true, "Err.log", true, true, true, 7, 3, "message", folder },
            new object[] { engine.AutoConnect, engine.AutoLoadFile, engine.AutoUpdate, engine.AutoLoadFileName, engine.VisibleEx,
                engine.ErrLog, engine.ErrLogFileName, engine.ErrLogOverWrite, engine.ErrLogAddDateToFileName, engine.ErrLogSaveDays,
                engine.ErrLogSaveDaysTerm, engine.ErrCode, engine.ErrMessage, engine.AccessPath });
    }

    [Fact]
    public void EditingAddsAndDeletesUnitsFoldersAndTags() {
        // Counts step down with each deletion: three tags become two, then the folder and unit go.
        // ClearAll then removes U2, which was added afterwards.
        Assert.True(engine.DelTag("U1", "F1", "T3"));
        Assert.Equal(2, engine.GetTagCount("U1", "F1"));
        Assert.True(engine.DelFolder("U1", "F1"));
        Assert.Equal(0, engine.GetFolderCount("U1"));
        Assert.True(engine.DelUnit("U1"));
        Assert.Equal(0, engine.GetUnitCount());
        Assert.True(engine.AddUnit("Name=U2"));
        engine.ClearAll();
        Assert.Equal(0, engine.GetUnitCount());
    }

    [Fact]
    public void AddingRejectsAMissingNameAndANameAlreadyThere() {
        // A parameter string without Name is refused with ErrArgument. A second T1 is refused with
        // ErrNameExists, and the tag count stays at 3, so the first T1 is kept.
        Assert.False(engine.AddUnit("Device=U1.txt"));
        Assert.Equal(Eng.ErrArgument, engine.ErrCode);
        Assert.False(engine.AddTag("U1", "F1", "Name=T1,Address=D9"));
        Assert.Equal(Eng.ErrNameExists, engine.ErrCode);
        Assert.Contains("T1", engine.ErrMessage);
        Assert.Equal(3, engine.GetTagCount("U1", "F1"));
    }

    [Fact]
    public void BrowsingGivesNamesParametersAndAddresses() {
        Assert.Equal(1, engine.GetUnitCount());
        Assert.Equal("U1", engine.GetUnitName(0));
        Assert.Equal("Name=U1,Device=U1.txt", engine.GetUnitParam("U1"));
        Assert.Equal("F1", engine.GetFolderName("U1", 0));
        Assert.Equal("Name=F1", engine.GetFolderParam("U1", "F1"));
        Assert.Equal("T2", engine.GetTagName("U1", "F1", 1));
        Assert.Equal("Name=T2,Address=D2", engine.GetTagParam("U1", "F1", "T2"));
        Assert.Equal("D1", engine.GetTagAddress("U1", "F1", "T1"));
        // Index 3 is one past the last of the three tags, so the name is null and ErrCode is
        // ErrArgument.
        Assert.Null(engine.GetTagName("U1", "F1", 3));
        Assert.Equal(Eng.ErrArgument, engine.ErrCode);
        Assert.Null(engine.GetFolderParam("U1", "F9"));
        Assert.Equal(Eng.ErrUnknownFolder, engine.ErrCode);
    }

    [Fact]
    public void SaveFileThenLoadFileGivesBackTheConfiguration() {
        // LoadFile clears the configuration before reading, so the unit "Other" added in between
        // is gone and only U1 remains.
        Assert.True(engine.SaveFile("Tags.txt"));
        engine.ClearAll();
        Assert.True(engine.AddUnit("Name=Other"));
        Assert.True(engine.LoadFile("Tags.txt"));
        Assert.Equal("U1", engine.GetUnitName(0));
        Assert.Equal(1, engine.GetUnitCount());
        Assert.Equal("Name=T1,Address=D1,High=100,Rate=10", engine.GetTagParam("U1", "F1", "T1"));
        Assert.Equal(3, engine.GetTagCount("U1", "F1"));
    }

    [Fact]
    public void FilesWithoutANameUseAutoLoadFileName() {
        // With no file name given, both SaveFile and LoadFile use AutoLoadFileName.
        engine.AutoLoadFileName = "Auto.txt";
        Assert.True(engine.SaveFile());
        engine.ClearAll();
        Assert.True(engine.LoadFile());
        Assert.Equal(3, engine.GetTagCount("U1", "F1"));
        Assert.False(engine.LoadFile("Missing.txt"));
        Assert.Equal(Eng.ErrFileMissing, engine.ErrCode);
        // A Tag line needs a unit, a folder and parameters; one with only a unit name is rejected
        // as ErrArgument.
        File.WriteAllText(Path.Combine(folder, "Bad.txt"), "Tag U1\n");
        Assert.False(engine.LoadFile("Bad.txt"));
        Assert.Equal(Eng.ErrArgument, engine.ErrCode);
    }

    [Fact]
    public void ConnectionFollowsTheDeviceFile() {
        Assert.Equal(0.0, engine.GetUnitState("U1"));
        Assert.True(engine.Connect());
        Assert.Equal(1.0, engine.GetUnitState("U1"));
        Assert.True(engine.AliveTest());
        // After the device file is deleted, AliveTest fails with code 7 and drops the unit to
        // state 0. Connect then fails with 7 again but raises no second StateChanged, because the
        // unit is already disconnected.
        File.Delete(Path.Combine(folder, "U1.txt"));
        Assert.False(engine.AliveTest("U1", "F1"));
        Assert.Equal(Eng.ErrDeviceUnreadable, engine.ErrCode);
        Assert.False(engine.Connect("U1"));
        Assert.Equal(new[] { "StateChanged U1 1", "ErrorOccured 7", "StateChanged U1 0", "ErrorOccured 7" }, events);
        Device("D1=5");
        Assert.True(engine.Connect("U1"));
        Assert.True(engine.DisConnect());
        Assert.Equal(0.0, engine.GetUnitState("U1"));
    }

    [Fact]
    public void ReadingGoesToTheDeviceAndGetValGivesTheLastValue() {
        object value = null;
        // Reading before Connect fails with ErrNotConnected.
        Assert.False(engine.ReadVal("U1.F1.T1", ref value));
        Assert.Equal(Eng.ErrNotConnected, engine.ErrCode);
        engine.Connect();
        Assert.True(engine.ReadVal("U1.F1.T1", ref value));
        Assert.Equal(5, value);
        Device("D1=6", "D2=2.5", "D3=text");
        // GetVal returns the value cached by the last read, 5, even though the file now says 6.
        // ReadRefresh brings it to 6, and get_Value returns the same cache.
        Assert.Equal(5, engine.GetVal("U1.F1.T1"));
        Assert.True(engine.ReadRefresh());
        Assert.Equal(6, engine.get_Value("U1.F1.T1"));
        object values = null, results = null;
        // Count 2 takes only the first two paths, so the unknown T9 is never read and the call
        // succeeds.
        Assert.True(engine.ReadVals(2, new[] { "U1.F1.T2", "U1.F1.T3", "U1.F1.T9" }, ref values, ref results));
        Assert.Equal(new object[] { 2.5, "text" }, values);
        Assert.False(engine.ReadVals(2, new[] { "U1.F1.T1", "U1.F1.T9" }, ref values, ref results));
        // Each result holds 0 or the ErrCode of that path's failure. One failure is enough to make
        // the whole call return false.
        Assert.Equal(new[] { 0, Eng.ErrUnknownTag }, results);
    }

    [Fact]
    public void UnknownTagsAndMissingAddressesFailWithTheirOwnErrors() {
        engine.Connect();
        events.Clear();
        // With ErrLog on, each of the four failures below also adds a line to ErrLog.txt, the
        // default log name, in the access folder.
        engine.ErrLog = true;
        Assert.Null(engine.GetVal("U1.F1.T9"));
        Assert.Equal(Eng.ErrUnknownTag, engine.ErrCode);
        Assert.Contains("T9", engine.ErrMessage);
        object value = "kept";
        Assert.False(engine.ReadVal("U9.F1.T1", ref value));
        Assert.Equal(Eng.ErrUnknownUnit, engine.ErrCode);
        // A path with two parts instead of three is an argument error, not an unknown tag.
        Assert.False(engine.ReadVal("U1.F1", ref value));
        Assert.Equal(Eng.ErrArgument, engine.ErrCode);
        Device("D2=1");
        Assert.False(engine.ReadVal("U1.F1.T1", ref value));
        // A failed read leaves the caller's value untouched.
        Assert.Equal("kept", value);
        Assert.Equal(Eng.ErrAddressMissing, engine.ErrCode);
        Assert.Equal(new[] { "ErrorOccured 4", "ErrorOccured 2", "ErrorOccured 1", "ErrorOccured 8" }, events);
        string[] log = File.ReadAllLines(Path.Combine(folder, "ErrLog.txt"));
        Assert.Equal(4, log.Length);
        Assert.Contains("U1.F1.T1", log[3]);
    }

    [Fact]
    public void WritingLandsInTheDeviceFile() {
        engine.Connect();
        Assert.True(engine.WriteVal("U1.F1.T1", 7));
        Assert.True(engine.SetVal("U1.F1.T2", 1.5));
        engine.set_Value("U1.F1.T3", "word");
        Assert.Equal(new[] { "D1=7", "D2=1.5", "D3=word" }, ReadDevice());
        // A write updates the cache as well, so GetVal shows 7 without any refresh.
        Assert.Equal(7, engine.GetVal("U1.F1.T1"));
        object results = null;
        Assert.False(engine.WriteVals(2, new[] { "U1.F1.T1", "U1.F1.T9" }, new object[] { 8, 9 }, ref results));
        Assert.Equal(new[] { 0, Eng.ErrUnknownTag }, results);
        // With the device file emptied, WriteRefresh writes back every cached value: T1 is 8 from
        // the WriteVals above, and T2 and T3 keep their earlier writes.
        Device();
        Assert.True(engine.WriteRefresh());
        Assert.Equal(new[] { "D1=8", "D2=1.5", "D3=word" }, ReadDevice());
    }

    [Fact]
    public void RefreshRaisesTheValueEvents() {
        engine.Connect();
        // The first refresh after Connect raises ValueInitialize for each tag; the second finds
        // nothing changed and raises nothing.
        Assert.Contains("ValueInitialize U1.F1.T1 5", Refresh());
        Assert.Empty(Refresh());
        Device("D1=0", "D2=2.5", "D3=text");
        // Going from 5 to 0 is a change and a bit going off; 0 does not exceed High=100, and a
        // step of 5 does not exceed Rate=10.
        Assert.Equal(new[] { "ValueChanged U1.F1.T1 0", "ValueBitOff U1.F1.T1 0" }, Refresh());
        Device("D1=120", "D2=2.5", "D3=text");
        // Going from 0 to 120 exceeds High=100, moves by 120 (more than Rate=10) and turns the bit
        // on, each raising its own event.
        Assert.Equal(new[] { "ValueChanged U1.F1.T1 120", "ValueOverLimit U1.F1.T1 120", "ValueRapidChanged U1.F1.T1 120",
            "ValueBitOn U1.F1.T1 120" }, Refresh());
        Device("D2=2.5", "D3=text");
        // With D1 gone, T1 gets state 8 (address missing) and no value events.
        Assert.Equal(new[] { "ErrorOccured 8", "ValueStateChanged U1.F1.T1 8" }, Refresh());
        Device("D1=120", "D2=2.5", "D3=text");
        // With D1 back at 120, the state returns to 0. The value equals the cached 120, so there
        // is no ValueChanged, rapid or bit event, but it is still over the limit.
        Assert.Equal(new[] { "ValueStateChanged U1.F1.T1 0", "ValueOverLimit U1.F1.T1 120" }, Refresh());
    }

    [Fact]
    public void TheCyclicUpdateRaisesValueChanged() {
        engine.Connect();
        // Refreshing once first leaves T1 initialized, so the timer's refresh reports ValueChanged
        // rather than ValueInitialize.
        engine.ReadRefresh();
        Assert.True(engine.StartUpdate());
        Device("D1=9", "D2=2.5", "D3=text");
        DateTime end = DateTime.Now.AddSeconds(5);
        // The update timer ticks through this thread's message loop, so messages are pumped by
        // hand for up to five seconds.
        while (!events.Contains("ValueChanged U1.F1.T1 9") && DateTime.Now < end) {
            Application.DoEvents();
        }
        Assert.Contains("ValueChanged U1.F1.T1 9", events);
        Assert.True(engine.StopUpdate("U1"));
        Assert.False(engine.StartUpdate("U9"));
    }

    [Fact]
    public void ErrorLogFollowsItsSettings() {
        // With ErrLog off, nothing is written and the call returns false.
        Assert.False(engine.WriteErrorLog("title", "off"));
        engine.ErrLog = true;
        engine.ErrLogAddDateToFileName = true;
        engine.ErrLogSaveDays = true;
        engine.ErrLogSaveDaysTerm = 3;
        // With a term of 3 days, the dated log from 4 days ago is deleted and the one from 2 days
        // ago is kept.
        string old = Path.Combine(folder, "Err" + DateTime.Today.AddDays(-4).ToString("yyyyMMdd") + ".log");
        string recent = Path.Combine(folder, "Err" + DateTime.Today.AddDays(-2).ToString("yyyyMMdd") + ".log");
        File.WriteAllText(old, "");
        File.WriteAllText(recent, "");
        File.WriteAllText(Path.Combine(folder, "Err" + DateTime.Today.ToString("yyyyMMdd") + ".log"), "earlier\n");
        engine.ErrLogFileName = "Err.log";
        engine.ErrLogOverWrite = true;
        // With OverWrite on, the first write replaces "earlier" and the second appends, leaving
        // exactly two lines.
        Assert.True(engine.WriteErrorLog("title", "first"));
        Assert.True(engine.WriteErrorLog("title", "second"));
        string[] log = File.ReadAllLines(Path.Combine(folder, "Err" + DateTime.Today.ToString("yyyyMMdd") + ".log"));
        Assert.Equal(2, log.Length);
        Assert.EndsWith("\ttitle\tsecond", log[1]);
        Assert.False(File.Exists(old));
        Assert.True(File.Exists(recent));
    }

    [Fact]
    public void AccessTimeLogEndsAfterLogNumAccesses() {
        engine.Connect();
        events.Clear();
        Assert.True(engine.StartAccessTimeLog("Access.log", 2));
        object value = null;
        // The log ends after two logged accesses, so its file holds two lines and EndAccessTimeLog
        // is raised once, even though a third call follows.
        engine.ReadVal("U1.F1.T1", ref value);
        engine.WriteVal("U1.F1.T1", 1);
        engine.ReadVal("U1.F1.T1", ref value);
        Assert.Equal(2, File.ReadAllLines(Path.Combine(folder, "Access.log")).Length);
        Assert.Equal(new[] { "EndAccessTimeLog Access.log" }, events);
        // Stopping a log that is running raises a second end event, and an empty file name is
        // refused.
        Assert.True(engine.StartAccessTimeLog("Access.log", 5));
        engine.StopAccessTimeLog();
        Assert.Equal(2, events.Count);
        Assert.False(engine.StartAccessTimeLog("", 5));
    }

    [Fact]
    public void TagEditerStartsTheSetProgramOnAnExistingFile() {
        File.WriteAllText(Path.Combine(folder, "Tags.txt"), "");
        // An existing file starts the editor; a missing one fails with ErrFileMissing.
        Assert.True(engine.ExecuteTagEditer("Tags.txt"));
        Assert.False(engine.ExecuteTagEditer("Missing.txt"));
        Assert.Equal(Eng.ErrFileMissing, engine.ErrCode);
    }

    [Fact]
    public void TheLicenceCheckRefuses() {
        Assert.False(engine.IsLicensed());
    }

    [Fact]
    public void MembersThrowBeforeTheControlIsActivated() {
        // Without CreateControl, both method calls and property reads throw
        // InvalidActiveXStateException.
        using (AxEng inactive = new AxEng()) {
            Assert.Throws<AxHost.InvalidActiveXStateException>(() => inactive.Connect());
            Assert.Throws<AxHost.InvalidActiveXStateException>(() => inactive.ErrCode);
        }
    }
}
