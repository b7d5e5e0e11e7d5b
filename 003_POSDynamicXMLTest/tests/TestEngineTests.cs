using System;
using System.CodeDom.Compiler;
using System.IO;
using System.Linq;
using System.Reflection;
using POSDynamicXMLTest.Serialization;
using POSDynamicXMLTest.TestEngine;
using Microsoft.CSharp;
using Xunit;

namespace POSDynamicXMLTest.Tests
{
    public class TestEngineTests : IDisposable
    {
        /// <summary>
        /// This is created with the test class instance. Every test therefore gets its own
        /// temporary folder, and the SpecFolder constructor sets the cache path and
        /// OPOS_SCALE_WEIGHT to 1250 before the test body runs.
        /// </summary>
        private readonly SpecFolder m_spec = new SpecFolder();

        public void Dispose()
        {
            // This removes the temporary folder and every file written into it. The INI copy in
            // the shared cache folder lies outside it, so that test deletes its copy itself.
            m_spec.Dispose();
        }

        /// <summary>
        /// Invokes the program's static Main with the given arguments and returns its exit code.
        /// The tests expect 0 for a green run and 1 for a run with errors or a missing component.
        /// </summary>
        private static int RunProgram(params string[] args)
        {
            // The current directory is process-wide. It is saved here so that the finally block
            // restores it even when Main throws, which keeps a changed directory from leaking into
            // later tests.
            string currentDirectory = Environment.CurrentDirectory;
            try
            {
                // Program is found through the assembly that holds frmMain. NonPublic is needed
                // because Main is not public, and Invoke wraps any exception that Main throws in a
                // TargetInvocationException.
                MethodInfo main = typeof(frmMain).Assembly.GetType("POSDynamicXMLTest.Program").GetMethod("Main", BindingFlags.Static | BindingFlags.NonPublic);
                return (int)main.Invoke(null, new object[] { args });
            }
            finally
            {
                Environment.CurrentDirectory = currentDirectory;
            }
        }

        private string[] StepStates()
        {
            // Gives the status names of the collected steps in the order that TestStepCompleted
            // fired, so a whole run can be compared against one array.
            return m_spec.Steps.Select(step => step.Status.ToString()).ToArray();
        }

        [Fact]
        public void TheSampleRunsGreenFromTheCommandLine()
        {
            // The sample is reached by going four folders up from the test assembly, so this test
            // depends on how deep the build output folder is.
            string sample = Path.Combine(Path.GetDirectoryName(typeof(TestEngineTests).Assembly.Location), "..", "..", "..", "..", "samples", "scale.xml");
            Assert.Equal(0, RunProgram(sample));
        }

        [Fact]
        public void AFailingCallEndsTheRunWithErrorsAndExitCodeOne()
        {
            m_spec.Spec(SpecFolder.Scale, "<TEST COMMENT='t' TEST_CALLS='calls.xml'/>")
                .Calls("calls.xml", "<CALL COMMENT='open'><IN COMMAND='Open' ARG1IN='IxnenorScale'/><EXPECTED_OUT EXPECTED_RETURN='0'/></CALL>" +
                    "<CALL COMMENT='not enabled'><IN COMMAND='ReadWeight' ARG2IN='100'/><EXPECTED_OUT EXPECTED_RETURN='0'/></CALL>");

            TestEngine.TestEngine engine = m_spec.Run();

            Assert.Equal(EngingeStatus.CompletedWithErrors, engine.Status);
            Assert.Equal(new[] { "Succeeded", "Error" }, StepStates());
            Assert.Contains("Expected: 0 <=> Received: 103, Reason: ResultCode 103", m_spec.Steps[1].Description);
            // The same spec run through Main must give exit code 1, matching the
            // CompletedWithErrors status of the direct run.
            Assert.Equal(1, RunProgram(m_spec.SpecFile));
        }

        [Fact]
        public void PropertiesAreSetFromArg1AndReadAgainstTheExpectedOut()
        {
            // SetUnitPrice writes the property from ARG1IN, and GetUnitPrice and UnitPrice both
            // read it back as out parameter 1. The last call expects 2 but receives 1.25, so the
            // sixth step (three setup calls plus three) is the only error.
            m_spec.Spec(SpecFolder.Scale, "<TEST COMMENT='t' TEST_CALLS='calls.xml'/>")
                .Calls("calls.xml", SpecFolder.OpenClaimEnable +
                    "<CALL><IN COMMAND='SetUnitPrice' ARG1IN='1.25'/></CALL>" +
                    "<CALL><IN COMMAND='GetUnitPrice'/><EXPECTED_OUT EXPECTED_ARG1OUT='1.25'/></CALL>" +
                    "<CALL><IN COMMAND='UnitPrice'/><EXPECTED_OUT EXPECTED_ARG1OUT='2'/></CALL>");

            m_spec.Run();

            Assert.Equal(new[] { "Succeeded", "Succeeded", "Succeeded", "Succeeded", "Succeeded", "Error" }, StepStates());
            Assert.Contains("out parameter #1 not ok: Expected: 2 <=> Received 1.25", m_spec.Steps[5].Description);
        }

        [Fact]
        public void OutValuesAreComparedWithTheExpectedOnes()
        {
            // The SpecFolder constructor sets the weight to 1250 and no tare is set, so both
            // ReadWeight calls deliver 1250. The first call matches; the second expects 1000 and
            // fails. ZeroScale takes no parameters, and its step is expected to end as a warning
            // whose description names the method.
            m_spec.Spec(SpecFolder.Scale, "<TEST COMMENT='t' TEST_CALLS='calls.xml'/>")
                .Calls("calls.xml", SpecFolder.OpenClaimEnable +
                    "<CALL><IN COMMAND='ReadWeight' ARG2IN='100'/><EXPECTED_OUT EXPECTED_RETURN='0' EXPECTED_ARG1OUT='1250'/></CALL>" +
                    "<CALL><IN COMMAND='ReadWeight' ARG2IN='100'/><EXPECTED_OUT EXPECTED_RETURN='0' EXPECTED_ARG1OUT='1000'/></CALL>" +
                    "<CALL><IN COMMAND='ZeroScale'/><EXPECTED_OUT EXPECTED_RETURN='0' EXPECTED_ARG1OUT='1'/></CALL>");

            m_spec.Run();

            Assert.Equal(new[] { "Succeeded", "Succeeded", "Succeeded", "Succeeded", "Error", "Warning" }, StepStates());
            Assert.Contains("out parameter #1 not ok: Expected: 1000 <=> Received 1250", m_spec.Steps[4].Description);
            Assert.Contains("Method: ZeroScale", m_spec.Steps[5].Description);
        }

        [Fact]
        public void PrintNormalPrintsTheJoinedFieldsAfterRenderingTheFile()
        {
            string output = Path.Combine(m_spec.Folder, "printed.txt");
            Environment.SetEnvironmentVariable("OPOS_PRINTER_OUTPUT", output);
            File.WriteAllText(Path.Combine(m_spec.Folder, "render.txt"), "layout");
            // The test expects Pre, Data and Post joined as AbcD. Data passes through unchanged,
            // while the escaped forms in Pre and Post must each arrive as one letter.
            m_spec.Spec("IxnenorOPOS.POSPrinterCtrl",
                    "<TEST COMMENT='print' TESTED_FUNCTION='PrintNormal' RENDERFILE='render.txt' INIT_CALLS='init.xml'>" +
                    "<IN Pre='&amp;#65;' Data='bc' Post='\\x44'/><EXPECTED_OUT EXPECTED_RETURN='0'/></TEST>")
                .Calls("init.xml", SpecFolder.OpenClaimEnable.Replace("IxnenorScale", "Printer"));

            TestEngine.TestEngine engine = m_spec.Run();

            Assert.Equal(EngingeStatus.CompletedSuccessfully, engine.Status);
            // There are three init calls plus two steps for the tested function. The fourth step
            // must be the DirectIO command, which comes before PrintNormal writes the output file.
            Assert.Equal(5, m_spec.Steps.Count);
            Assert.Contains("Command: DirectIO", m_spec.Steps[3].Description);
            Assert.Equal("AbcD", File.ReadAllText(output));
        }

        [Fact]
        public void EventHelpersCountTheScalesStatusEvents()
        {
            m_spec.Spec(SpecFolder.Scale, "<TEST COMMENT='t' TEST_CALLS='calls.xml'/>")
                .Calls("calls.xml", SpecFolder.OpenClaimEnable +
                    "<CALL><IN COMMAND='CheckEventStates' ARG1IN='10' ARG2IN='2' ARG3IN='1' ARG4IN='2001' ARG5IN='1' ARG6IN='0'/><EXPECTED_OUT EXPECTED_RETURN='0'/></CALL>" +
                    "<CALL><IN COMMAND='CheckEventStates' ARG1IN='0' ARG2IN='2' ARG3IN='2' ARG4IN='-1' ARG5IN='0' ARG6IN='0'/><EXPECTED_OUT EXPECTED_RETURN='0'/></CALL>" +
                    "<CALL><IN COMMAND='ResetEventStatistic' ARG1IN='1' ARG2IN='2' ARG3IN='-1'/><EXPECTED_OUT EXPECTED_RETURN='0'/></CALL>" +
                    "<CALL><IN COMMAND='CheckEventStates' ARG1IN='0' ARG2IN='2' ARG3IN='1' ARG4IN='-1' ARG5IN='1' ARG6IN='1'/><EXPECTED_OUT EXPECTED_RETURN='0'/></CALL>" +
                    "<CALL><IN COMMAND='CheckEventStates' ARG1IN='0' ARG2IN='2' ARG3IN='1' ARG4IN='-1' ARG5IN='1' ARG6IN='0'/><EXPECTED_OUT EXPECTED_RETURN='0'/></CALL>");

            m_spec.Run();

            Assert.Equal(new[] { "Succeeded", "Succeeded", "Succeeded", "Succeeded", "Succeeded", "Succeeded", "Succeeded", "Error" }, StepStates());
            Assert.Contains("A number of 1 events were expected, a number of 0 was delivered", m_spec.Steps[7].Description);
        }

        [Fact]
        public void CodeGenerationWritesTheCallsBesideTheSpecAsAProgramThatRunsOnTheScale()
        {
            m_spec.Spec(SpecFolder.Scale, "<TEST COMMENT='t' TEST_CALLS='calls.xml'/>")
                .Calls("calls.xml", SpecFolder.OpenClaimEnable + "<CALL><IN COMMAND='GetWeightUnit'/></CALL>" +
                    "<CALL><IN COMMAND='CheckEventStates' ARG1IN='10' ARG2IN='2' ARG3IN='1' ARG4IN='2001' ARG5IN='1' ARG6IN='0'/></CALL>" +
                    "<CALL><IN COMMAND='CheckEventStates' ARG1IN='0' ARG2IN='4' ARG3IN='1' ARG4IN='-1' ARG5IN='0' ARG6IN='0'/></CALL>" +
                    "<CALL><IN COMMAND='ResetEventStatistic' ARG1IN='1' ARG2IN='8' ARG3IN='-1'/></CALL>" +
                    "<CALL><IN COMMAND='SetUnitPrice' ARG1IN='2.50'/></CALL>" +
                    "<CALL><IN COMMAND='ReadWeight' ARG2IN='1000'/></CALL>");
            TestEngine.TestEngine engine = m_spec.Engine();
            // With this flag the run also writes spec.cs beside spec.xml, turning each call into
            // C# against a field named scale1, as the asserts below show.
            engine.GenerateSourceCode = true;

            engine.Start();
            engine.Stop();

            string code = File.ReadAllText(Path.Combine(m_spec.Folder, "spec.cs"));
            Assert.Contains("int retVal = scale1.Open(@\"IxnenorScale\");", code);
            Assert.Contains("Debug.Assert(0 == retVal", code);
            Assert.Contains("scale1.DeviceEnabled=true;", code);
            Assert.Contains("Int32 WeightUnit = scale1.WeightUnit;", code);

            // Built against the scale stand-in under the interop library's class name, and run.
            string stub = COMUtils.GetPath4InprocProgID(SpecFolder.Scale);
            CompilerParameters options = new CompilerParameters(new[] { "System.dll", "System.Windows.Forms.dll", typeof(OposPOSScaleLib._IOPOSPOSScaleEvents).Assembly.Location, stub });
            CompilerResults compiled = new CSharpCodeProvider().CompileAssemblyFromSource(options, code,
                "namespace OposPOSScaleLib { class OPOSPOSScale : AxOposPOSScaleLib.AxOPOSPOSScale { } }");
            // Warnings are dropped, and only errors fail the assert. Listing their texts makes a
            // failure show the compiler messages.
            Assert.Empty(compiled.Errors.Cast<CompilerError>().Where(error => !error.IsWarning).Select(error => error.ToString()));
            ResolveEventHandler stubs = (sender, e) => e.Name.StartsWith("OposStubs,") ? Assembly.LoadFile(stub) : null;
            AppDomain.CurrentDomain.AssemblyResolve += stubs;
            try
            {
                compiled.CompiledAssembly.GetType("DalreRio.Program").GetMethod("Main", BindingFlags.Static | BindingFlags.NonPublic).Invoke(null, new object[] { new string[0] });
            }
            finally
            {
                AppDomain.CurrentDomain.AssemblyResolve -= stubs;
            }
        }

        [Fact]
        public void TheIniFileIsCopiedBesideTheRegisteredControl()
        {
            // A unique name keeps the copy from clashing with other files, because the copy goes
            // to RootCachePath, the registered control's folder, which all tests share.
            string ini = Path.Combine(m_spec.Folder, "scale-" + Guid.NewGuid().ToString("N") + ".ini");
            File.WriteAllText(ini, "[scale]");
            m_spec.Spec(SpecFolder.Scale, "<TEST COMMENT='t'/>");
            TestEngine.TestEngine engine = m_spec.Engine();
            engine.DriverINIFileToUse = ini;

            engine.Start();
            engine.Stop();

            // The copy lies outside the temporary folder, so it is deleted here: Dispose would not
            // reach it.
            string copy = Path.Combine(COMUtils.RootCachePath, Path.GetFileName(ini));
            Assert.Equal("[scale]", File.ReadAllText(copy));
            File.Delete(copy);
        }

        [Fact]
        public void AMissingIniFileEndsTheRunWithErrorsBeforeAnyCall()
        {
            // The INI file is checked before any call, so the only recorded step is the error
            // naming the missing file, and the open, claim and enable calls never run.
            m_spec.Spec(SpecFolder.Scale, "<TEST COMMENT='t' TEST_CALLS='calls.xml'/>").Calls("calls.xml", SpecFolder.OpenClaimEnable);
            TestEngine.TestEngine engine = m_spec.Engine();
            engine.DriverINIFileToUse = Path.Combine(m_spec.Folder, "missing.ini");

            engine.Start();
            engine.Stop();

            Assert.Equal(EngingeStatus.CompletedWithErrors, engine.Status);
            Assert.Contains("missing.ini", m_spec.Steps.Single().Description);
        }

        [Fact]
        public void TheStepListArgumentRunsOnlyThatTest()
        {
            m_spec.Spec(SpecFolder.Scale, "<TEST COMMENT='first' TEST_CALLS='a.xml'/><TEST COMMENT='second' TEST_CALLS='b.xml'/>")
                .Calls("a.xml", "<CALL COMMENT='a'><IN COMMAND='Open' ARG1IN='x'/><EXPECTED_OUT EXPECTED_RETURN='0'/></CALL>")
                .Calls("b.xml", "<CALL COMMENT='b'><IN COMMAND='Open' ARG1IN='x'/><EXPECTED_OUT EXPECTED_RETURN='0'/></CALL>");

            // Passing second selects the TEST with that COMMENT, so only b.xml runs and exactly
            // one step is recorded.
            m_spec.Run("second");

            Assert.Single(m_spec.Steps);
            Assert.Contains("Comment: b;", m_spec.Steps[0].Description);
        }

        [Fact]
        public void ValidationReportsMissingFilesUnknownCommandsAndBadValues()
        {
            m_spec.Spec(SpecFolder.Scale, "<TEST COMMENT='t' INIT_CALLS='missing.xml' TEST_CALLS='calls.xml'/>")
                .Calls("calls.xml", "<CALL><IN COMMAND='Frobnicate'/></CALL>" +
                    "<CALL><IN COMMAND='ClaimDevice' ARG1IN='soon'/></CALL>" +
                    "<CALL><IN COMMAND='SetTareWeight'/></CALL>" +
                    "<CALL><IN COMMAND='Open' ARG1IN='IxnenorScale'/></CALL>" +
                    "<CALL><IN COMMAND='CheckEventStates' ARG1IN='soon'/></CALL>");
            TestEngine.TestEngine engine = m_spec.Engine();
            // This only reads the spec into TestSequence without running it, which is all that
            // ValidateSpex needs.
            engine.InitializeSequence();

            ValidationEntry[] entries = engine.TestSequence.ValidateSpex().ToArray();

            // There is one entry per problem, in this order: the missing init list, the unknown
            // command, a Timeout that does not convert, a writable property set without a value, a
            // warning that is not checked by text, and the CheckEventStates wait time that does
            // not convert.
            Assert.Equal(new[] { ValidationSeverity.Error, ValidationSeverity.Error, ValidationSeverity.Error, ValidationSeverity.Warning, ValidationSeverity.Warning, ValidationSeverity.Error },
                entries.Select(entry => entry.Severity).ToArray());
            Assert.Contains("missing.xml", entries[0].HintText);
            Assert.Contains("Frobnicate", entries[1].HintText);
            Assert.Contains("Parameter Timeout for method ClaimDevice has the wrong format", entries[2].HintText);
            Assert.Contains("Writable Property TareWeight is not assigned a value", entries[3].HintText);
            Assert.Contains("Parameter waitTimeInMilliSeconds for method CheckEventStates has the wrong format", entries[5].HintText);
            // A sequence with no ProgID yields exactly one entry, and its hint says so.
            Assert.Contains("No ProgID", new TestSequence().ValidateSpex().Single().HintText);
        }

        [Fact]
        public void ASavedSpecReadsBackTheSame()
        {
            m_spec.Spec(SpecFolder.Scale, "<TEST COMMENT='t' TESTED_FUNCTION='ReadWeight' TEST_CALLS='calls.xml'/>").Calls("calls.xml", "");
            TestEngine.TestEngine engine = m_spec.Engine();
            engine.InitializeSequence();
            SingleTest added = new SingleTest(engine);
            added.Comment = "added";
            added.ExitCallsPath = "exit.xml";
            engine.TestSequence.TestStepList.Add(added);

            // Persist writes the sequence, including the added test, back to spec.xml. A fresh
            // engine then rereads that file, so the comparison below exercises both writing and
            // reading.
            engine.Persist();
            TestEngine.TestEngine reread = m_spec.Engine();
            reread.InitializeSequence();

            Assert.Equal(SpecFolder.Scale, reread.TestSequence.ProgID);
            // Attributes that were never set appear as empty fields between the separators, such
            // as the missing ExitCallsPath of the first test and the function and test calls of
            // the added one.
            Assert.Equal(new[] { "t|ReadWeight|calls.xml|", "added|||exit.xml" },
                reread.TestSequence.TestStepList.Select(test => test.Comment + "|" + test.FunctionName + "|" + test.TestCallsPath + "|" + test.ExitCallsPath));
        }

        [Fact]
        public void AnUnknownProgIDIsAMissingComponent()
        {
            m_spec.Spec("Nobody.Control", "<TEST COMMENT='t'/>");
            string currentDirectory = Environment.CurrentDirectory;

            // Start must throw with the unknown ProgID attached and leave the current directory as
            // it was. Main turns the same case into exit code 1.
            ComponentNotPresentException missing = Assert.Throws<ComponentNotPresentException>(() => m_spec.Engine().Start());

            Assert.Equal("Nobody.Control", missing.ProgID);
            Assert.Equal(currentDirectory, Environment.CurrentDirectory);
            Assert.Equal(1, RunProgram(m_spec.SpecFile));
        }

        [Fact]
        public void AMissingSpecFileEndsTheRunWithErrors()
        {
            // No Spec call was made, so spec.xml does not exist. The run records a single step
            // carrying the expected message text.
            TestEngine.TestEngine engine = m_spec.Run();

            Assert.Equal(EngingeStatus.CompletedWithErrors, engine.Status);
            Assert.Contains("Die angegebene Datei existiert nicht", m_spec.Steps.Single().Description);
        }

        [Fact]
        public void AMissingCallListFileDuringARunEndsItWithErrors()
        {
            // gone.xml is never written. The failure only appears during the run, and it names the
            // file in the single step.
            m_spec.Spec(SpecFolder.Scale, "<TEST COMMENT='t' TEST_CALLS='gone.xml'/>");

            TestEngine.TestEngine engine = m_spec.Run();

            Assert.Equal(EngingeStatus.CompletedWithErrors, engine.Status);
            Assert.Contains("gone.xml", m_spec.Steps.Single().Description);
        }

        [Fact]
        public void AValueThatDoesNotConvertOrAnUnknownCommandFailsItsCall()
        {
            m_spec.Spec(SpecFolder.Scale, "<TEST COMMENT='t' TEST_CALLS='calls.xml'/>")
                .Calls("calls.xml", "<CALL><IN COMMAND='ClaimDevice' ARG1IN='soon'/><EXPECTED_OUT EXPECTED_RETURN='0'/></CALL>" +
                    "<CALL><IN COMMAND='Frobnicate'/></CALL>" +
                    "<CALL><IN COMMAND='GetFrobnicated'/></CALL>");

            TestEngine.TestEngine engine = m_spec.Run();

            // During a run, a value that does not convert or an unknown command fails only its own
            // call. Later calls still run, giving three error steps.
            Assert.Equal(new[] { "Error", "Error", "Error" }, StepStates());
            Assert.Contains("Function Frobnicate cannot be executed", m_spec.Steps[1].Description);
            Assert.Contains("The Property GetFrobnicated is not present", m_spec.Steps[2].Description);
            // GetValue4Type converts the XML text to the parameter type, including by-reference
            // types. Text that does not parse throws FormatException, empty text gives 0 for an
            // int, and 2.50 becomes the decimal 2.5.
            Assert.Throws<FormatException>(() => engine.GetValue4Type(typeof(int).MakeByRefType(), "soon"));
            Assert.Equal(0, engine.GetValue4Type(typeof(int).MakeByRefType(), ""));
            Assert.Equal(2.5m, engine.GetValue4Type(typeof(decimal), "2.50"));
        }
    }
}
