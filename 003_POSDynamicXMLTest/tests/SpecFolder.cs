using System;
using System.Collections.Generic;
using System.IO;
using POSDynamicXMLTest.TestEngine;

namespace POSDynamicXMLTest.Tests
{
    /// <summary>
    /// A temporary folder with a specification and its call lists, run through the engine on the
    /// registered stand-ins; the engine's cache folder is the registered one, as for the program.
    /// </summary>
    public class SpecFolder : IDisposable
    {
        public const string Scale = "IxnenorOPOS.POSScaleCtrl";
        public const string OpenClaimEnable =
            "<CALL COMMENT='open'><IN COMMAND='Open' ARG1IN='IxnenorScale'/><EXPECTED_OUT EXPECTED_RETURN='0'/></CALL>" +
            "<CALL COMMENT='claim'><IN COMMAND='ClaimDevice' ARG1IN='500'/><EXPECTED_OUT EXPECTED_RETURN='0'/></CALL>" +
            "<CALL COMMENT='enable'><IN COMMAND='SetDeviceEnabled' ARG1IN='true'/></CALL>";

        public readonly string Folder = Path.Combine(Path.GetTempPath(), "xmltest-" + Guid.NewGuid().ToString("N"));
        public readonly List<TestStepStatusEvent> Steps = new List<TestStepStatusEvent>();
        public readonly List<string> Log = new List<string>();

        public SpecFolder()
        {
            Directory.CreateDirectory(Folder);
            COMUtils.RootCachePath = Path.GetDirectoryName(COMUtils.GetPath4InprocProgID(Scale));
            Environment.SetEnvironmentVariable("OPOS_SCALE_WEIGHT", "1250");
        }

        public string SpecFile
        {
            get { return Path.Combine(Folder, "spec.xml"); }
        }

        /// <summary>Writes spec.xml with the given TEST elements.</summary>
        public SpecFolder Spec(string progID, string tests)
        {
            File.WriteAllText(SpecFile, "<TESTSEQUENCE PROGID='" + progID + "'>" + tests + "</TESTSEQUENCE>");
            return this;
        }

        /// <summary>Writes a call list with the given CALL elements.</summary>
        public SpecFolder Calls(string fileName, string calls)
        {
            File.WriteAllText(Path.Combine(Folder, fileName), "<CALLS>" + calls + "</CALLS>");
            return this;
        }

        public TestEngine.TestEngine Engine(string testStepListToTest = "")
        {
            TestEngine.TestEngine engine = new TestEngine.TestEngine(SpecFile, testStepListToTest);
            engine.TestStepCompleted += (sender, e) => Steps.Add(e);
            engine.EngineLog += (sender, e) => Log.Add(e.LoggingEntry);
            return engine;
        }

        /// <summary>Starts and stops a run as frmMain does.</summary>
        public TestEngine.TestEngine Run(string testStepListToTest = "")
        {
            TestEngine.TestEngine engine = Engine(testStepListToTest);
            engine.Start();
            engine.Stop();
            return engine;
        }

        public void Dispose()
        {
            Directory.Delete(Folder, true);
        }
    }
}
