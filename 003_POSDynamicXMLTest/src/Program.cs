/*
 * Opens the main window when no arguments are given; otherwise it runs the given test script
 * headless through TestEngine and writes log lines and step results to the console via Trace. Main
 * returns 1 as exit code only when the engine ends with CompletedWithErrors, else 0. Arguments are
 * positional: script file, driver INI file, then test step list.
 */
using System;
using System.Windows.Forms;
using POSDynamicXMLTest.TestEngine;
using System.Diagnostics;

namespace POSDynamicXMLTest
{
    static class Program
    {
        static int _returnCode = 0;

        [STAThread]
        static int Main(string[] args)
        {
            string testScriptFilename = string.Empty;
            string testStepListToTest = string.Empty;
            if((null != args) && (args.Length > 0))
            {
                testScriptFilename = args[0];

                if (args.Length > 2)
                {
                    testStepListToTest = args[2];
                }
            }
            // Added before either mode starts, so Trace output from the engine handlers reaches
            // the console.
            Trace.Listeners.Add(new ConsoleTraceListener());

            if (testScriptFilename.Length == 0)
            {
                Application.EnableVisualStyles();
                Application.SetCompatibleTextRenderingDefault(false);
                Application.Run(new frmMain());
            }
            else
            {
                TestEngine.TestEngine engine = new TestEngine.TestEngine(args[0], testStepListToTest);
                // Set right after construction and before Start, so relative paths used while the
                // script runs resolve against the engine's base test file path.
                Environment.CurrentDirectory = engine.BaseTestfilePath;

                if ((null != args) && (args.Length > 1)) 
                {
                    engine.DriverINIFileToUse = args[1];
                }
                
                engine.TestStepCompleted += new EventHandler<TestStepStatusEvent>(engine_TestStepCompleted);
                engine.EngineLog += new EventHandler<TestEngineLogEvent>(engine_EngineLog);
                // Only a missing component is caught and logged; any other exception leaves Main,
                // but finally still stops the engine first.
                try
                {
                    engine.Start();
                }
                catch(ComponentNotPresentException ex)
                {
                    engine_EngineLog(null, new TestEngineLogEvent("The component for " + ex.ProgID + " could not get loaded. Please check installation"));
                }
                finally
                {
                    engine.Stop();
                    if (engine.Status == EngingeStatus.CompletedWithErrors)
                    {
                        _returnCode = 1;
                    }
                }
            }
            return _returnCode;
        }

        static void engine_EngineLog(object sender, TestEngineLogEvent e)
        {
            Trace.WriteLine(e.LoggingEntry);
            Trace.Flush();
        }

        static void engine_TestStepCompleted(object sender, TestStepStatusEvent e)
        {
            Trace.WriteLine(string.Format("{0}, {1}, {2}", e.Status, e.Description, e.Duration));
            Trace.Flush();
        }

    }
}
