/*
 * Runs a test specification against a control loaded by ProgID. InitializeSequence reads the XML
 * specification, or starts an empty one, gives each test its folder and this engine, and loads the
 * control type. Start then copies an optional driver INI file and creates two control instances
 * whose events go to an event trap form. It can also start code generation, and it runs the five
 * call lists of each selected test in order. Each call is found by case-insensitive reflection as
 * a method or else a property, invoked, and checked against expected values. Every outcome goes to
 * TestStepCompleted and EngineLog, and m_failed collects errors until Stop turns it into the final
 * status.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Text;
using System.Windows.Forms;
using POSDynamicXMLTest.Extension;
using POSDynamicXMLTest.Serialization;

namespace POSDynamicXMLTest.TestEngine
{
    /// <summary>
    /// Loads a test specification, loads the control its ProgID names and runs the calls of each
    /// test against two instances of it, checking return and out values. Start runs the tests,
    /// Stop finishes the run and sets the final status.
    /// </summary>
    public class TestEngine
    {
        /// <summary>
        /// The engine's own methods that a script may call; FindComponentMethod finds them too.
        /// </summary>
        internal static readonly string[] ScriptHelpers = { "CheckEventStates", "ResetEventStatistic", "SetEventHandlingOnError" };

        /// <summary>
        /// Hooked on each instance by CreateInstances. The trap needs a handler named device1_ and
        /// device2_ followed by each of these names, or Delegate.CreateDelegate throws. Events the
        /// control does not declare are skipped.
        /// </summary>
        private static readonly string[] TrappedEvents = { "StatusUpdateEvent", "OutputCompleteEvent", "ErrorEvent", "DirectIOEvent" };

        private string m_testDefinitionFile = string.Empty;
        private string m_testStepListToTest = string.Empty;
        private string m_driverINIFileToUse = string.Empty;
        private bool m_generateSourceCode = false;
        /// <summary>
        /// Initial until Start sets Running. Only Stop sets a completed value, so after an early
        /// return from Start the status stays Running until Stop is called.
        /// </summary>
        private EngingeStatus m_status = EngingeStatus.Initial;
        /// <summary>
        /// Set by any Error step and by each early exit of Start, but not by Warning steps. It is
        /// cleared only at the beginning of Start.
        /// </summary>
        private bool m_failed = false;
        private TestSequence m_testSequence = null;
        private Type m_componentType = null;
        /// <summary>
        /// Parallel to m_hookedEvents: index i holds instance i+1. Both are null until
        /// CreateInstances runs.
        /// </summary>
        private object[] m_instances = null;
        /// <summary>
        /// One object for the whole engine. It is the target of every call flagged as an extension
        /// method, whatever that call's INSTANCE says.
        /// </summary>
        private TestExtension m_extension = new TestExtension();
        private frmEventTrap m_eventTrap = null;
        /// <summary>
        /// For each instance, the exact event and delegate pairs that were added, so Stop removes
        /// the same delegates.
        /// </summary>
        private List<KeyValuePair<EventInfo, Delegate>>[] m_hookedEvents = null;
        /// <summary>
        /// Non-null only from Start with GenerateSourceCode until Stop, which is why every write is
        /// guarded by a null check.
        /// </summary>
        private CodeGenerator m_codeGenerator = null;

        public event EventHandler<TestStepStatusEvent> TestStepCompleted;
        public event EventHandler<TestEngineLogEvent> EngineLog;

        /// <summary>
        /// A relative file name is taken from the current directory now, because Program changes
        /// that directory to BaseTestfilePath right afterwards. An empty testStepListToTest runs
        /// every test.
        /// </summary>
        public TestEngine(string testDefinitionFile, string testStepListToTest)
        {
            // Path.GetFullPath throws on null or empty input, so those become an empty string
            // here.
            m_testDefinitionFile = string.IsNullOrEmpty(testDefinitionFile) ? string.Empty : Path.GetFullPath(testDefinitionFile);
            m_testStepListToTest = testStepListToTest;
        }

        #region properties
        public string TestDefinitionFile
        {
            get { return m_testDefinitionFile; }
            set { m_testDefinitionFile = value; }
        }

        /// <summary>
        /// The folder of the specification; call-list paths in it are relative to this folder.
        /// </summary>
        public string BaseTestfilePath
        {
            get
            {
                if (string.IsNullOrEmpty(m_testDefinitionFile))
                {
                    return string.Empty;
                }
                // The setter stores a value as given, so a relative path is resolved against
                // whatever the current directory is when this getter runs.
                return Path.GetDirectoryName(Path.GetFullPath(m_testDefinitionFile));
            }
        }

        /// <summary>
        /// When set, Start copies this file beside the control's registered module.
        /// </summary>
        public string DriverINIFileToUse
        {
            get { return m_driverINIFileToUse; }
            set { m_driverINIFileToUse = value; }
        }

        public bool GenerateSourceCode
        {
            get { return m_generateSourceCode; }
            set { m_generateSourceCode = value; }
        }

        public EngingeStatus Status
        {
            get { return m_status; }
        }

        public TestSequence TestSequence
        {
            get { return m_testSequence; }
        }

        /// <summary>
        /// The control's type loaded by SetProgID, null before.
        /// </summary>
        internal Type ComponentType
        {
            get { return m_componentType; }
        }
        #endregion

        #region sequence
        /// <summary>
        /// Reads the specification (a missing file gives an empty one, for a new specification)
        /// and loads the control it names.
        /// </summary>
        public void InitializeSequence()
        {
            // File.Exists is also false for an empty path, so an engine without a file gets an
            // empty sequence.
            if (File.Exists(m_testDefinitionFile))
            {
                m_testSequence = XmlFile.Read<TestSequence>(m_testDefinitionFile);
            }
            else
            {
                m_testSequence = new TestSequence();
            }
            // The working directory first: setting the engine loads the call lists, which resolve
            // their paths against it.
            foreach (SingleTest test in m_testSequence.TestStepList)
            {
                test.WorkingDirectory = BaseTestfilePath;
                test.Engine = this;
            }
            // With no ProgID, m_componentType keeps its previous value. Start rejects it if that
            // value is null.
            if (!string.IsNullOrEmpty(m_testSequence.ProgID))
            {
                SetProgID(m_testSequence.ProgID);
            }
        }

        public void SetProgID(string progID)
        {
            // Stored before loading, so Persist saves the new ProgID even if the load then fails.
            m_testSequence.ProgID = progID;
            // Cleared first, so a failed load leaves null rather than the previously loaded type.
            m_componentType = null;
            try
            {
                m_componentType = COMUtils.GetDynamicClassTypeFromProgID(progID);
            }
            catch (Exception ex)
            {
                // A thrown error and a null result both become ComponentNotPresentException
                // carrying the ProgID.
                throw new ComponentNotPresentException(progID, ex);
            }
            if (null == m_componentType)
            {
                throw new ComponentNotPresentException(progID, null);
            }
        }

        public void Persist()
        {
            // Requires m_testSequence, which InitializeSequence sets.
            m_testSequence.Persist(m_testDefinitionFile);
        }
        #endregion

        #region lookups
        public MethodInfo FindComponentMethod(string methodName)
        {
            // A control method wins over a script helper of the same name. Other public engine
            // methods, such as Start and Stop, can never be reached because of the ScriptHelpers
            // filter.
            MethodInfo result = FindMethod(m_componentType, methodName);
            if (null == result && null != Array.Find(ScriptHelpers, helper => string.Compare(helper, methodName, true) == 0))
            {
                // FindMethod returns null for a null type, so helpers are found even before a
                // control is loaded.
                result = FindMethod(typeof(TestEngine), methodName);
            }
            return result;
        }

        public PropertyInfo FindComponentProperty(string propertyName)
        {
            return FindProperty(m_componentType, propertyName);
        }

        public MethodInfo FindExtensionMethod(string methodName)
        {
            return FindMethod(typeof(TestExtension), methodName);
        }

        public PropertyInfo FindExtensionProperty(string propertyName)
        {
            return FindProperty(typeof(TestExtension), propertyName);
        }

        private static MethodInfo FindMethod(Type type, string methodName)
        {
            if (null == type)
            {
                return null;
            }
            // IsSpecialName excludes property accessors and event add and remove methods, so
            // commands such as GETSTATE fall through to CallProperty. With overloads, the first
            // match in GetMethods order is used.
            return Array.Find(type.GetMethods(), method => !method.IsSpecialName && string.Compare(method.Name, methodName, true) == 0);
        }

        private static PropertyInfo FindProperty(Type type, string propertyName)
        {
            if (null == type)
            {
                return null;
            }
            // Case-insensitive because RunCall upper-cases commands before the lookup.
            return Array.Find(type.GetProperties(), property => string.Compare(property.Name, propertyName, true) == 0);
        }

        /// <summary>
        /// Converts a script value to the given type (a by-ref type counts as its element type).
        /// Empty text gives the type's default, "" for a string; text that does not convert
        /// throws.
        /// </summary>
        public object GetValue4Type(Type type, string value)
        {
            // Ref and out parameters report a type such as Int32&. Conversion and Activator need
            // the element type.
            if (type.IsByRef)
            {
                type = type.GetElementType();
            }
            if (string.IsNullOrEmpty(value))
            {
                if (type == typeof(string))
                {
                    return string.Empty;
                }
                // For example, an empty value gives 0 for int, false for bool, and null for any
                // other reference type.
                return type.IsValueType ? Activator.CreateInstance(type) : null;
            }
            if (type.IsEnum)
            {
                // Accepts a member name, matched case-sensitively, or a numeric string such as
                // "2".
                return Enum.Parse(type, value);
            }
            // Uses the invariant culture, so "1.5" parses the same way under any system locale.
            // Text that cannot be converted throws FormatException or InvalidCastException.
            return Convert.ChangeType(value, type, CultureInfo.InvariantCulture);
        }
        #endregion

        #region run
        public void Start()
        {
            m_status = EngingeStatus.Running;
            m_failed = false;
            Log(ResMan.GetString(ResConsts.TE_L_TestStarted));
            try
            {
                // Start re-reads the file on each run, so in-memory edits that were not persisted
                // are replaced.
                InitializeSequence();
            }
            catch (ComponentNotPresentException)
            {
                m_failed = true;
                throw;
            }
            catch (Exception ex)
            {
                m_failed = true;
                ReportStep(StepStatus.Error, TimeSpan.Zero, ex.Message);
                return;
            }
            // A nonexistent file also ends up here, because InitializeSequence then creates an
            // empty sequence.
            if (m_testSequence.TestStepList.Count == 0)
            {
                m_failed = true;
                ReportStep(StepStatus.Error, TimeSpan.Zero, ResMan.GetString(ResConsts.TE_E_MissingTestSpexFile) + ": " + m_testDefinitionFile);
                return;
            }
            // Reached when the specification names no ProgID.
            if (null == m_componentType)
            {
                m_failed = true;
                throw new ComponentNotPresentException(m_testSequence.ProgID, null);
            }
            if (!string.IsNullOrEmpty(m_driverINIFileToUse))
            {
                try
                {
                    // The INI file keeps its file name and overwrites any existing copy. If this
                    // fails, the run stops before any instance is created.
                    string moduleFolder = Path.GetDirectoryName(COMUtils.GetPath4InprocProgID(m_testSequence.ProgID));
                    File.Copy(m_driverINIFileToUse, Path.Combine(moduleFolder, Path.GetFileName(m_driverINIFileToUse)), true);
                }
                catch (Exception ex)
                {
                    m_failed = true;
                    ReportStep(StepStatus.Error, TimeSpan.Zero, ex.Message);
                    return;
                }
            }
            // Created once per Start and shared by all tests, so event counts carry from one test
            // to the next unless a script resets them.
            CreateInstances();
            if (m_generateSourceCode)
            {
                // The generated file is the specification path with its extension changed to .cs.
                m_codeGenerator = new CodeGenerator(this, Path.ChangeExtension(m_testDefinitionFile, ".cs"));
                m_codeGenerator.InitCodeGeneration();
            }
            foreach (SingleTest test in m_testSequence.TestStepList)
            {
                // Compares the test's Comment exactly and case-sensitively. A name that matches no
                // test runs nothing, and the run still completes successfully.
                if (!string.IsNullOrEmpty(m_testStepListToTest) && test.Comment != m_testStepListToTest)
                {
                    continue;
                }
                Log(string.Format(ResMan.GetString(ResConsts.TE_E_TestHeaderLine), test.Comment, test.FunctionName));
                // An Error in one call does not stop the calls after it or the later tests.
                RunCalls(test.InitCalls);
                RunCalls(test.PreTestCalls);
                RunCalls(test.TestCalls);
                RunCalls(test.PostTestCalls);
                RunCalls(test.ExitCalls);
            }
        }

        public void Stop()
        {
            // Code generation is closed before the events are unhooked.
            if (null != m_codeGenerator)
            {
                m_codeGenerator.ExitCodeGeneration();
                m_codeGenerator = null;
            }
            // Null when Start returned before CreateInstances, and then only the status is set.
            if (null != m_instances)
            {
                for (int i = 0; i < m_instances.Length; i++)
                {
                    foreach (KeyValuePair<EventInfo, Delegate> hooked in m_hookedEvents[i])
                    {
                        hooked.Key.RemoveEventHandler(m_instances[i], hooked.Value);
                    }
                }
                // m_eventTrap is kept, so its counts stay with it until the next Start replaces
                // it.
                m_instances = null;
            }
            // Warnings do not affect the result, because only m_failed decides it.
            m_status = m_failed ? EngingeStatus.CompletedWithErrors : EngingeStatus.CompletedSuccessfully;
            Log(ResMan.GetString(m_failed ? ResConsts.TE_L_TestTerminatedWithErrors : ResConsts.TE_L_TestTerminatedSuccessfully));
        }

        /// <summary>
        /// Two instances of the control (a call's INSTANCE picks one), their events counted by the
        /// event trap, instance 1 by its device1 handlers and instance 2 by its device2 handlers.
        /// </summary>
        private void CreateInstances()
        {
            // A new trap for each Start, so counts from an earlier run do not carry over. It is
            // reset before any handler is hooked.
            m_eventTrap = new frmEventTrap();
            m_eventTrap.ResetEventStatistics();
            m_instances = new object[2];
            m_hookedEvents = new List<KeyValuePair<EventInfo, Delegate>>[2];
            for (int i = 0; i < m_instances.Length; i++)
            {
                // Needs a public parameterless constructor on the control type.
                m_instances[i] = Activator.CreateInstance(m_componentType);
                m_hookedEvents[i] = new List<KeyValuePair<EventInfo, Delegate>>();
                foreach (string eventName in TrappedEvents)
                {
                    EventInfo eventInfo = m_componentType.GetEvent(eventName);
                    if (null != eventInfo)
                    {
                        // For example, i = 0 and StatusUpdateEvent bind the trap's
                        // device1_StatusUpdateEvent method.
                        Delegate handler = Delegate.CreateDelegate(eventInfo.EventHandlerType, m_eventTrap, "device" + (i + 1) + "_" + eventName);
                        eventInfo.AddEventHandler(m_instances[i], handler);
                        m_hookedEvents[i].Add(new KeyValuePair<EventInfo, Delegate>(eventInfo, handler));
                    }
                }
            }
        }

        private void RunCalls(CallList calls)
        {
            foreach (SingleCall call in calls.Calls)
            {
                RunCall(call);
            }
        }

        private void RunCall(SingleCall call)
        {
            DateTime started = DateTime.Now;
            StepStatus status = StepStatus.Succeeded;
            StringBuilder description = new StringBuilder();
            description.AppendFormat(ResMan.GetString(ResConsts.TE_L_MethodEvalCallReturn_Header), call.Comment, call.InParams.Command);
            try
            {
                // An empty INSTANCE means 1. Non-numeric text throws, and that becomes an Error
                // below. Only 1 and 2 address an instance; other numbers make component calls fail
                // in Target, while extension and helper calls ignore the number.
                int instanceID = string.IsNullOrEmpty(call.InParams.Instance) ? 1 : int.Parse(call.InParams.Instance);
                description.AppendFormat(ResMan.GetString(ResConsts.TE_L_InstanceDescription), instanceID);
                // Lookups are case-insensitive, so upper-casing matters only for the SET and GET
                // prefix test in CallProperty.
                string command = call.InParams.Command.ToUpper();
                MethodInfo method = call.IsTestExtensionMethod ? FindExtensionMethod(command) : FindComponentMethod(command);
                if (null != method)
                {
                    status = CallMethod(call, method, instanceID, description);
                }
                else
                {
                    status = CallProperty(call, command, instanceID, description);
                }
            }
            catch (Exception ex)
            {
                status = StepStatus.Error;
                // Exceptions thrown inside an invoked member arrive wrapped in
                // TargetInvocationException, so the inner message is reported. A failed
                // CheckEventStates also ends here as an Error.
                description.Append(ex is TargetInvocationException && null != ex.InnerException ? ex.InnerException.Message : ex.Message);
            }
            if (status == StepStatus.Error)
            {
                m_failed = true;
            }
            // Each call yields exactly one step report, including successful ones.
            ReportStep(status, DateTime.Now - started, description.ToString());
        }

        private object Target(SingleCall call, MemberInfo member, int instanceID)
        {
            // The extension flag is checked first, so a flagged call never reaches the control.
            if (call.IsTestExtensionMethod)
            {
                return m_extension;
            }
            // Script helpers are declared on TestEngine, so they run on this engine.
            if (member.DeclaringType == typeof(TestEngine))
            {
                return this;
            }
            return m_instances[instanceID - 1];
        }

        private StepStatus CallMethod(SingleCall call, MethodInfo method, int instanceID, StringBuilder description)
        {
            StepStatus status = StepStatus.Succeeded;
            ParameterInfo[] parameters = method.GetParameters();
            object[] args = new object[parameters.Length];
            for (int i = 0; i < parameters.Length; i++)
            {
                // Parameter i takes the entry for position i+1 (ARGnIN). For ref and out
                // parameters this value is only a starting value, which Invoke overwrites.
                args[i] = GetValue4Type(parameters[i].ParameterType, call.GetParameterEntry(i + 1, true));
            }
            // Written before the invoke, so the statement is generated even if the call throws.
            if (null != m_codeGenerator)
            {
                m_codeGenerator.WriteComment(call.Comment, 3);
                m_codeGenerator.WriteMethodStatement(instanceID, method, args, 3);
            }
            object target = Target(call, method, instanceID);
            // Invoke writes ref and out results back into args, which the loop below compares.
            object result = method.Invoke(target, args);
            // Asserts are generated only for int returns. The long results of the script helpers
            // get none.
            if (null != m_codeGenerator && method.ReturnType == typeof(int))
            {
                m_codeGenerator.WriteMethodResultAssert(call, Convert.ToInt64(result), 3);
            }

            // Only int and long results are compared. Void methods return null, and other return
            // types skip this check. For example, expected 0 and result 106 give an Error.
            if ((result is int || result is long) && Convert.ToInt64(result) != call.Response.ExpectedReturn)
            {
                status = StepStatus.Error;
                // The extension object and the engine have no device error properties, so only
                // control targets are read by ReadErrorStatus.
                if (target == m_extension || target == this)
                {
                    description.AppendFormat(ResMan.GetString(ResConsts.TE_L_MethodEvalCallReturn_ReturnDifferent), call.Response.ExpectedReturn, result);
                }
                else
                {
                    DeviceErrorStatus error = ReadErrorStatus(target);
                    description.AppendFormat(ResMan.GetString(ResConsts.TE_L_MethodEvalCallReturn_ReturnDifferent_IncludeErrorString), call.Response.ExpectedReturn, result,
                        string.Format("ResultCode {0}, ResultCodeExtended {1}, ErrorString {2}", error.ResultCode, error.ResultCodeExtended, error.ErrorString));
                }
            }

            for (int i = 0; i < parameters.Length; i++)
            {
                string expected = call.GetParameterEntry(i + 1, false);
                // Only ref and out parameters with a non-empty expected value are checked. The
                // expected text is converted to the element type, and the boxed values are
                // compared with Equals, so int 5 equals "5".
                if (parameters[i].ParameterType.IsByRef && !string.IsNullOrEmpty(expected)
                    && !object.Equals(GetValue4Type(parameters[i].ParameterType, expected), args[i]))
                {
                    status = StepStatus.Error;
                    description.AppendFormat(ResMan.GetString(ResConsts.TE_L_MethodEvalCallReturn_OutParamsDifferent), i + 1, expected, args[i]);
                }
            }
            // Expected values at positions above the method's parameter count, up to 10, cannot be
            // checked. The first one found gives a Warning, which never replaces an Error.
            for (int i = parameters.Length + 1; i <= 10; i++)
            {
                if (!string.IsNullOrEmpty(call.GetParameterEntry(i, false)))
                {
                    if (status == StepStatus.Succeeded)
                    {
                        status = StepStatus.Warning;
                    }
                    description.AppendFormat(ResMan.GetString(ResConsts.TE_L_MethodEvalCallReturn_NoOutParamsDifferent), method.Name, "EXPECTED_ARG" + i + "OUT");
                    break;
                }
            }
            return status;
        }

        /// <summary>
        /// No method of that name: a leading SET sets the property from ARG1IN, otherwise (GET or
        /// no prefix) it is read and compared with EXPECTED_ARG1OUT.
        /// </summary>
        private StepStatus CallProperty(SingleCall call, string command, int instanceID, StringBuilder description)
        {
            // The command is already upper case. SETDEVICEENABLED sets DEVICEENABLED, while
            // GETSTATE and STATE both read STATE.
            bool callSetter = command.StartsWith("SET");
            bool prefixed = callSetter || command.StartsWith("GET");
            string propertyName = prefixed ? command.Substring(3) : command;
            PropertyInfo property = call.IsTestExtensionMethod ? FindExtensionProperty(propertyName) : FindComponentProperty(propertyName);
            if (null == property)
            {
                // A miss with no prefix is reported as a missing function, because the command may
                // have been meant as a method.
                description.AppendFormat(ResMan.GetString(prefixed ? ResConsts.TE_L_PropertyNotFound : ResConsts.TE_L_FunctionNotFound), call.InParams.Command);
                return StepStatus.Error;
            }
            object target = Target(call, property, instanceID);
            if (callSetter)
            {
                // Only ARG1IN is used, and a successful set is never compared with any expected
                // value.
                object value = GetValue4Type(property.PropertyType, call.InParams.Arg1IN);
                if (null != m_codeGenerator)
                {
                    m_codeGenerator.WriteComment(call.Comment, 3);
                    m_codeGenerator.WritePropertyStatement(instanceID, property, value, true);
                }
                property.SetValue(target, value, null);
                return StepStatus.Succeeded;
            }
            if (null != m_codeGenerator)
            {
                m_codeGenerator.WriteComment(call.Comment, 3);
                m_codeGenerator.WritePropertyStatement(instanceID, property, null, false);
            }
            object received = property.GetValue(target, null);
            string expected = call.Response.ExpectedArg1Out;
            // An empty expected value skips the comparison, so a plain read always succeeds.
            if (!string.IsNullOrEmpty(expected) && !object.Equals(GetValue4Type(property.PropertyType, expected), received))
            {
                description.AppendFormat(ResMan.GetString(ResConsts.TE_L_MethodEvalCallReturn_OutParamsDifferent), 1, expected, received);
                return StepStatus.Error;
            }
            return StepStatus.Succeeded;
        }

        /// <summary>
        /// ResultCode, ResultCodeExtended and ErrorString of the control, where it has them.
        /// </summary>
        private static DeviceErrorStatus ReadErrorStatus(object control)
        {
            DeviceErrorStatus error = new DeviceErrorStatus();
            // Matched by exact name. Missing properties leave the defaults, and the casts require
            // int and string property types.
            PropertyInfo property = control.GetType().GetProperty("ResultCode");
            if (null != property)
            {
                error.ResultCode = (int)property.GetValue(control, null);
            }
            property = control.GetType().GetProperty("ResultCodeExtended");
            if (null != property)
            {
                error.ResultCodeExtended = (int)property.GetValue(control, null);
            }
            property = control.GetType().GetProperty("ErrorString");
            if (null != property)
            {
                error.ErrorString = (string)property.GetValue(control, null);
            }
            return error;
        }

        private void ReportStep(StepStatus status, TimeSpan duration, string description)
        {
            if (null != TestStepCompleted)
            {
                // Every step is logged as well, so EngineLog sees the description even with no
                // step subscriber.
                TestStepCompleted(this, new TestStepStatusEvent(status, duration, description));
            }
            Log(description);
        }

        private void Log(string entry)
        {
            if (null != EngineLog)
            {
                EngineLog(this, new TestEngineLogEvent(entry));
            }
        }
        #endregion

        #region script helpers
        /// <summary>
        /// Waits the given time while pumping messages, then counts the events of the type (all
        /// of them for negative instance data) and compares the count as the generated code does:
        /// Larger passes when the expected count is larger, Smaller when it is smaller.
        /// </summary>
        public long CheckEventStates(int waitTimeInMilliSeconds, int comparedEvType, int comparedInstanceID,
            int comparedEventInstanceData, int expectedCounterValue, int compareOperator)
        {
            // An instance above 2 returns 0 at once, without waiting or checking. An instance
            // below 1 counts as instance 1.
            if (comparedInstanceID > 2)
            {
                return 0;
            }
            if (comparedInstanceID < 1)
            {
                comparedInstanceID = 1;
            }
            // Messages are pumped during the wait so the UI thread can deliver control events to
            // the trap. A wait of zero or less skips the loop.
            DateTime stopWaiting = DateTime.Now.AddMilliseconds(waitTimeInMilliSeconds);
            while (DateTime.Now < stopWaiting)
            {
                Application.DoEvents();
                System.Threading.Thread.Sleep(10);
            }
            // Any negative instance data counts all events of the type for that instance.
            int eventCount = comparedEventInstanceData > -1
                ? m_eventTrap.GetEventCount(comparedInstanceID, (EEventType)comparedEvType, comparedEventInstanceData)
                : m_eventTrap.GetEventCount(comparedInstanceID, (EEventType)comparedEvType);
            bool eventCounterAsExpected = false;
            // An unknown operator value leaves the flag false, so the check throws.
            switch ((CompareOperator)compareOperator)
            {
                case CompareOperator.Equal:
                    eventCounterAsExpected = (expectedCounterValue == eventCount);
                    break;
                case CompareOperator.Larger:
                    eventCounterAsExpected = (expectedCounterValue > eventCount);
                    break;
                case CompareOperator.Smaller:
                    eventCounterAsExpected = (expectedCounterValue < eventCount);
                    break;
            }
            if (!eventCounterAsExpected)
            {
                throw new Exception(string.Format("A number of {0} events were expected, a number of {1} was delivered", expectedCounterValue, eventCount));
            }
            // Returns 0 as a long, which RunCall compares with the call's ExpectedReturn.
            return 0;
        }

        /// <summary>
        /// Forgets the counted events of the type; eventInstanceData -1 forgets all of them.
        /// </summary>
        public long ResetEventStatistic(int instanceID, int evType, int eventInstanceData)
        {
            // Only -1 means all. Other negative values are passed on as instance data, unlike in
            // CheckEventStates.
            if (eventInstanceData == -1)
            {
                m_eventTrap.ResetEventStatistics(instanceID, (EEventType)evType);
            }
            else
            {
                m_eventTrap.ResetEventStatistics(instanceID, (EEventType)evType, eventInstanceData);
            }
            return 0;
        }

        public long SetEventHandlingOnError(int errorHandlingMode)
        {
            // m_eventTrap exists only after Start has created the instances. The trap's return
            // value is compared with ExpectedReturn like any long result.
            return m_eventTrap.SetEventHandlingOnError(errorHandlingMode);
        }
        #endregion
    }
}
