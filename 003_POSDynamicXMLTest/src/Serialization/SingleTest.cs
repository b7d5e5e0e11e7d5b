/*
 * Describes one test case loaded from XML: an IN element, an EXPECTED_OUT element, and attributes
 * naming up to five call scripts (pre-test, init, test, post-test, exit) plus the tested function
 * and an optional render file. Each script path setter discards the cached CallList, and the
 * matching getter loads it on first access through DeserializeCallList. That method resolves the
 * path with FormatPath against WorkingDirectory and falls back to an empty list. When
 * TESTED_FUNCTION is PrintNormal and no TEST_CALLS path is given, the test calls are built in code
 * from IN and EXPECTED_OUT instead. WorkingDirectory is not serialized, so it must be set before
 * any call list is first read, because loaded lists stay cached. Setting Engine reads all five
 * lists and ValidateSpex walks them, so either one triggers loading.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using System.Xml.Serialization;
using POSDynamicXMLTest.TestEngine;
using System.IO;

namespace POSDynamicXMLTest.Serialization
{
    public class SingleTest
    {
        // attributes

        private TestEngine.TestEngine m_engine = null;
        /// <summary>
        /// Stays null until InParams is first read, which then creates an empty InputParams.
        /// </summary>
        private InputParams m_inParams = null;
        private OutputParams m_response = null;

        private string m_comment = String.Empty;

        /// <summary>
        /// Each script has a path/cache pair. A null cache means "not loaded yet", and the path
        /// setter resets it to null so the next read reloads from the new path.
        /// </summary>
        private string m_preTestCallsPath = String.Empty;
        private CallList m_preTestCalls = null;

        private string m_postTestCallsPath = String.Empty;
        private CallList m_postTestCalls = null;

        private string m_initCallsPath = String.Empty;
        private CallList m_initCalls = null;

        private string m_exitCallsPath = String.Empty;
        private CallList m_exitCalls = null;

        private string m_testCallsPath = String.Empty;
        private CallList m_testCalls = null;

        private string m_functionName = String.Empty;

        private string m_renderFile = String.Empty;

        /// <summary>
        /// Directory used by FormatPath to find script and render files whose given path does not
        /// exist as written.
        /// </summary>
        private string m_workingDirectory = String.Empty;

        public SingleTest()
        {
        }

        /// <summary>
        /// Paths are set through their properties, so the copy's call lists start unloaded and are
        /// read again on first access. Response is cloned into a new OutputParams; refTest.Response
        /// never returns null, so the clone always succeeds.
        /// </summary>
        public SingleTest(SingleTest refTest)
        {
            this.Comment = refTest.Comment;

            this.ExitCallsPath = refTest.ExitCallsPath;
           
            this.FunctionName = refTest.FunctionName;

            this.InitCallsPath = refTest.InitCallsPath;

            this.PostTestCallsPath = refTest.PostTestCallsPath;

            this.PreTestCallsPath = refTest.PreTestCallsPath;

            this.RenderFile = refTest.RenderFile;

            this.Response = new OutputParams(refTest.Response);

            this.TestCallsPath = refTest.TestCallsPath;

            this.WorkingDirectory = refTest.WorkingDirectory;
        }

        /// <summary>
        /// Only stores the engine. Unlike the Engine property setter, it does not touch the call
        /// lists, so nothing is loaded yet.
        /// </summary>
        public SingleTest(TestEngine.TestEngine engine)
        {
            m_engine = engine;
        }

        [XmlIgnore]
        internal TestEngine.TestEngine Engine
        {
            get { return m_engine; }
            // Reading each list property below loads any list not yet cached, so assigning Engine
            // can read up to five script files from disk.
            set 
            { 
                // Assigned before the loops, so lists created lazily inside them through new
                // CallList(this.Engine) or DeserializeCallList already receive the new engine.
                m_engine = value;

                // set the engine in all subelements
                foreach (SingleCall call in this.PreTestCalls.Calls)
                {
                    call.Engine = m_engine;
                }

                foreach (SingleCall call in this.InitCalls.Calls)
                {
                    call.Engine = m_engine;
                }

                foreach (SingleCall call in this.TestCalls.Calls)
                {
                    call.Engine = m_engine;
                }

                foreach (SingleCall call in this.PostTestCalls.Calls)
                {
                    call.Engine = m_engine;
                }

                foreach (SingleCall call in this.ExitCalls.Calls)
                {
                    call.Engine = m_engine;
                }
            }
        }

        [XmlElement(ElementName = "IN")]
        public InputParams InParams
        {
            get 
            {
                // Lazily creates an empty InputParams, so callers and GetPrintNormalCallList never
                // see null here.
                if (null == m_inParams)
                {
                    m_inParams = new InputParams();
                }
                return m_inParams; 
            }
            set { m_inParams = value; }
        }

        [XmlElement(ElementName = "EXPECTED_OUT")]
        public OutputParams Response 
        {
            get 
            {
                // The same lazy creation guarantees a non-null Response, which the copy
                // constructor and GetPrintNormalCallList rely on.
                if (null == m_response)
                {
                    m_response = new OutputParams();
                }
                return m_response;
            }
            set 
            { 
                m_response = value; 
            }
        }

        [XmlAttribute(AttributeName="COMMENT")]
        public string Comment
        {
            get { return m_comment; }
            set { m_comment = value; }
        }

        [XmlAttribute(AttributeName="PRETEST_CALLS")]
        public string PreTestCallsPath
        {
            get { return m_preTestCallsPath; }
            set 
            {
                m_preTestCalls = null; // to delay deserialization until it is really necessary
                m_preTestCallsPath = value; 
            }
        }

        /// <summary>
        /// A non-empty path is loaded through DeserializeCallList; an empty path gives an empty
        /// list bound to the current engine. The result is cached, so a later change of
        /// WorkingDirectory has no effect until PreTestCallsPath is set again.
        /// </summary>
        [XmlIgnore]
        public CallList PreTestCalls
        {
            get 
            {
                if (null == m_preTestCalls)
                {
                    if (m_preTestCallsPath.Length > 0)
                    {
                        // deserialize
                        m_preTestCalls = DeserializeCallList(this.PreTestCallsPath);
                    }
                    else
                    {
                        m_preTestCalls = new CallList(this.Engine);
                    }
                }
                return m_preTestCalls; 
            }
        }

        [XmlAttribute(AttributeName="POSTTEST_CALLS")]
        public string PostTestCallsPath
        {
            get { return m_postTestCallsPath; }
            set 
            {
                m_postTestCalls = null; // to delay deserialization until it is really necessary
                m_postTestCallsPath = value; 
            }
        }

        /// <summary>
        /// Same lazy load-and-cache pattern as PreTestCalls, keyed on PostTestCallsPath.
        /// </summary>
        [XmlIgnore]
        public CallList PostTestCalls
        {
            get
            {
                if (null == m_postTestCalls)
                {
                    if (m_postTestCallsPath.Length > 0)
                    {
                        // deserialize
                        m_postTestCalls = DeserializeCallList(this.PostTestCallsPath);
                    }
                    else
                    {
                        m_postTestCalls = new CallList(this.Engine);
                    }
                }
                return m_postTestCalls;
            }
        }

        [XmlAttribute(AttributeName = "INIT_CALLS")]
        public string InitCallsPath
        {
            get { return m_initCallsPath; }
            set
            {
                m_initCalls = null; // to delay deserialization until it is really necessary
                m_initCallsPath = value;
            }
        }

        /// <summary>
        /// Same lazy load-and-cache pattern as PreTestCalls, keyed on InitCallsPath.
        /// </summary>
        [XmlIgnore]
        public CallList InitCalls
        {
            get
            {
                if (null == m_initCalls)
                {
                    if (m_initCallsPath.Length > 0)
                    {
                        // deserialize
                        m_initCalls = DeserializeCallList(this.InitCallsPath);
                    }
                    else
                    {
                        m_initCalls = new CallList(this.Engine);
                    }
                }
                return m_initCalls;
            }
        }

        [XmlAttribute(AttributeName = "EXIT_CALLS")]
        public string ExitCallsPath
        {
            get { return m_exitCallsPath; }
            set
            {
                m_exitCalls = null; // to delay deserialization until it is really necessary
                m_exitCallsPath = value;
            }
        }

        /// <summary>
        /// Same lazy load-and-cache pattern as PreTestCalls, keyed on ExitCallsPath.
        /// </summary>
        [XmlIgnore]
        public CallList ExitCalls
        {
            get
            {
                if (null == m_exitCalls)
                {
                    if (m_exitCallsPath.Length > 0)
                    {
                        // deserialize
                        m_exitCalls = DeserializeCallList(this.ExitCallsPath);
                    }
                    else
                    {
                        m_exitCalls = new CallList(this.Engine);
                    }
                }
                return m_exitCalls;
            }
        }

        [XmlAttribute(AttributeName = "TEST_CALLS")]
        public string TestCallsPath
        {
            get { return m_testCallsPath; }
            set
            {
                m_testCalls = null; // to delay deserialization until it is really necessary
                m_testCallsPath = value;
            }
        }

        /// <summary>
        /// An explicit TEST_CALLS path takes priority. Otherwise a PrintNormal test (name compared
        /// case-insensitively) gets a generated list. Any other test gets an empty list.
        /// </summary>
        [XmlIgnore]
        public CallList TestCalls
        {
            get
            {
                if (null == m_testCalls)
                {
                    if (m_testCallsPath.Length > 0)
                    {
                        // deserialize
                        m_testCalls = DeserializeCallList(this.TestCallsPath);
                    }
                    else if (String.Compare(this.FunctionName, "PrintNormal", true) == 0)
                    {
                        // create calllist for PrintNormal out of the InParams
                        m_testCalls = this.GetPrintNormalCallList();
                    }

                    // This is reached with null only when there is no path and the function is not
                    // PrintNormal, because both other branches return a list.
                    if (null == m_testCalls)
                    {
                        m_testCalls = new CallList(this.Engine);
                    }


                }
                return m_testCalls;
            }
        }

        /// <summary>
        /// Because PrintNormal is missing an OPOS call, we need some
        /// special handling for it
        /// </summary>
        /// <returns></returns>
        private CallList GetPrintNormalCallList()
        {
            CallList list = null;

            // The name is checked again so the method returns null for any other function.
            // TestCalls turns that null into an empty list.
            if (String.Compare(this.FunctionName, "PrintNormal", true) != 0)
            {
                return list;
            }

            list = new CallList(this.Engine);

            SingleCall call = null;

            // The render step is added before the print step, so it runs first. FormatPath may
            // still return a relative path; GetFullPath then resolves it against the process's
            // current directory. For example, with RenderFile "logo.bmp", WorkingDirectory
            // "C:\tests", and no logo.bmp in the current directory, Arg3IN becomes
            // "C:\tests\logo.bmp".
            if (!String.IsNullOrEmpty(this.RenderFile))
            {
                call = new SingleCall();
                call.Comment = "RenderFile";
                call.InParams.Command = "DirectIO";
                call.InParams.Arg1IN = "32";
                call.InParams.Arg2IN = "0";
                call.InParams.Arg3IN = Path.GetFullPath(this.FormatPath(RenderFile));
                call.Response.ExpectedReturn = 0;
                call.Response.ExpectedArg2Out = "0";
                call.Response.ExpectedArg3Out = "RETURN:[0] OK";

                list.Calls.Add(call);
            }
            

            call = new SingleCall();
            call.Comment = "PrintNormal";
            call.InParams.Command = "PrintNormal";
            call.InParams.Arg1IN = "0";
            //Escape-Sequenzen ersetzen
           string arg2 =  this.InParams.PreAction + this.InParams.FieldID + this.InParams.Pre_OPOS +
                this.InParams.OPOSCommand + this.InParams.Symbology + this.InParams.Height + this.InParams.Width +
                this.InParams.Alignment + this.InParams.TextPosition + this.InParams.Data + this.InParams.Post;
           
            //includierte HexCodes in special chars transformieren 
            arg2 = System.Web.HttpUtility.HtmlDecode(arg2);

            // HtmlDecode runs first, so entities can produce backslash escapes that Unescape then
            // converts. For example, "&#92;n" becomes the two characters \n and then a newline. A
            // lone trailing backslash or an unrecognized escape makes Unescape throw
            // ArgumentException.
            arg2 = System.Text.RegularExpressions.Regex.Unescape(arg2);

            call.InParams.Arg2IN = arg2;
            // Only the return code and the first two expected out-arguments are taken from the
            // test's EXPECTED_OUT. Arg3Out through Arg10Out stay empty in the generated call.
            call.Response.ExpectedReturn = this.Response.ExpectedReturn;
            call.Response.ExpectedArg1Out = this.Response.ExpectedArg1Out;
            call.Response.ExpectedArg2Out = this.Response.ExpectedArg2Out;

            list.Calls.Add(call);

            return list;
        }

        [XmlAttribute(AttributeName = "TESTED_FUNCTION")]
        public string FunctionName
        {
            get { return m_functionName; }
            set { m_functionName = value; }
        }

        [XmlAttribute(AttributeName = "RENDERFILE")]
        public string RenderFile
        {
            get { return m_renderFile; }
            set { m_renderFile = value; }
        }

        /// <summary>
        /// The file is read when it exists, or when the engine is Running even if the file is
        /// missing. Otherwise an empty list is returned. The loaded list gets this test's engine so
        /// its calls can run.
        /// </summary>
        private CallList DeserializeCallList(string path)
        {
            CallList calllist = null;

            path = this.FormatPath(path);

            // The || short-circuits, so an existing file never touches Engine. For a missing file,
            // Engine must be non-null or reading Status throws.
            if (File.Exists(path) || this.Engine.Status == EngingeStatus.Running)
            {
                calllist = XmlFile.Read<CallList>(path);
                calllist.Engine = this.Engine;
            }
            else
            {
                calllist = new CallList(this.Engine);
            }
            return calllist;
        }

        /// <summary>
        /// Marked XmlIgnore, so it is never read from XML. Code must assign it after deserializing
        /// and before the call lists or FormatPath are used.
        /// </summary>
        [XmlIgnore]
        public string WorkingDirectory
        {
            get { return m_workingDirectory; }
            set { m_workingDirectory = value; }
        }

        /// <summary>
        /// Enables model independend paths for SPE-Files. Used to correct file paths for subscripts
        /// </summary>
        /// <param name="pathToFormat">The path to correct if neccessary</param>
        /// <returns></returns>
        public string FormatPath(string pathToFormat)
        {
            // correct path 
            if (String.IsNullOrEmpty(pathToFormat))
            {
                return String.Empty;
            }


            // Forward slashes are turned into backslashes. Then up to two fallbacks are tried. For
            // example, "scripts/init.xml" with WorkingDirectory "C:\tests" first becomes
            // "scripts\init.xml". If that file is missing, it becomes "C:\tests\scripts\init.xml".
            // If that is missing too, it becomes "C:\tests\init.xml", which is returned whether or
            // not it exists.
            string formatedPath = pathToFormat.Replace('/', '\\');
            
            // file does not exist in specified path. Try to find it in the directory of the
            // spe-test-case
            if (!File.Exists(formatedPath) && !String.IsNullOrEmpty(this.WorkingDirectory))
            {
                string directory = this.WorkingDirectory;
                // Path.Combine returns the second argument unchanged when it is rooted, so an
                // absolute path that does not exist reaches the file-name fallback as is.
                formatedPath = Path.Combine(directory, formatedPath);
                
                if (!File.Exists(formatedPath))
                {
                    // last try: use just the file name and use it combined with the working directory

                    formatedPath = Path.Combine(directory, Path.GetFileName(formatedPath));
                }
            }

            return formatedPath;
        }

        /// <summary>
        /// Check all specified paths to scripts for existance
        /// </summary>
        /// <returns>List of validation entries</returns>
        public List<ValidationEntry> ValidateSpex()
        {
            // The first pass reports each named script whose resolved file is missing. The second
            // pass loads every list and collects the entries from each call. Loading a list whose
            // file is missing needs a non-null Engine.
            List<ValidationEntry> entries = new List<ValidationEntry>();

            // check pretest calls
            // don't bother checking nonspecified file paths
            if (!String.IsNullOrEmpty(this.PreTestCallsPath))
            {
                // The check uses the same FormatPath resolution as loading, so a path reported
                // here is one the getter would also fail to find.
                if (!File.Exists(this.FormatPath(this.PreTestCallsPath)))
                {
                    entries.Add(new ValidationEntry(ValidationSeverity.Error,
                      String.Format("Datei {0} (PretestCalls) existiert nicht", this.PreTestCallsPath),
                      this.PreTestCallsPath));
                }
            }

            // check init calls
            // don't bother checking nonspecified file paths
            if (!String.IsNullOrEmpty(this.InitCallsPath))
            {
                if (!File.Exists(this.FormatPath(this.InitCallsPath)))
                {
                    entries.Add(new ValidationEntry(ValidationSeverity.Error,
                      String.Format("Datei {0} (InitCalls) existiert nicht", this.InitCallsPath),
                      this.InitCallsPath));
                }
            }


            // check test-calls
            // don't bother checking nonspecified file paths
            if (!String.IsNullOrEmpty(this.TestCallsPath))
            {
                if (!File.Exists(this.FormatPath(this.TestCallsPath)))
                {
                    entries.Add(new ValidationEntry(ValidationSeverity.Error,
                      String.Format("Datei {0} (TestCalls) existiert nicht", this.TestCallsPath),
                      this.TestCallsPath));
                }
            }


            // check posttest calls
            // don't bother checking nonspecified file paths
            if (!String.IsNullOrEmpty(this.PostTestCallsPath))
            {
                if (!File.Exists(this.FormatPath(this.PostTestCallsPath)))
                {
                    entries.Add(new ValidationEntry(ValidationSeverity.Error,
                      String.Format("Datei {0} (PostTestCalls) existiert nicht", this.PostTestCallsPath),
                      this.PostTestCallsPath));
                }
            }

            // check exit calls
            // don't bother checking nonspecified file paths
            if (!String.IsNullOrEmpty(this.ExitCallsPath))
            {
                if (!File.Exists(this.FormatPath(this.ExitCallsPath)))
                {
                    entries.Add(new ValidationEntry(ValidationSeverity.Error,
                      String.Format("Datei {0} (ExitCalls) existiert nicht", this.ExitCallsPath),
                      this.ExitCallsPath));
                }
            }

            // also validate calls inside callscripts
            foreach (SingleCall call in this.PreTestCalls.Calls)
            {
                // change path to callscript to improve usefulness of error messages
                call.SourceFileName = this.PreTestCallsPath;

                // validate
                entries.AddRange(call.ValidateSpex());
            }

            foreach (SingleCall call in this.InitCalls.Calls)
            {
                // change path to callscript to improve usefulness of error messages
                call.SourceFileName = this.InitCallsPath;

                // validate
                entries.AddRange(call.ValidateSpex());
            }

            // For a generated PrintNormal list, TestCallsPath is empty, so those calls get an
            // empty SourceFileName. SourceFileName stays overwritten on the call objects after
            // validation returns.
            foreach (SingleCall call in this.TestCalls.Calls)
            {
                // change path to callscript to improve usefulness of error messages
                call.SourceFileName = this.TestCallsPath;

                // validate
                entries.AddRange(call.ValidateSpex());
            }

            foreach (SingleCall call in this.PostTestCalls.Calls)
            {
                // change path to callscript to improve usefulness of error messages
                call.SourceFileName = this.PostTestCallsPath;

                // validate
                entries.AddRange(call.ValidateSpex());
            }

            foreach (SingleCall call in this.ExitCalls.Calls)
            {
                // change path to callscript to improve usefulness of error messages
                call.SourceFileName = this.ExitCallsPath;

                // validate
                entries.AddRange(call.ValidateSpex());
            }

            // An empty list means every named script was found and no call reported an entry.
            return entries;
        }
    }
}
