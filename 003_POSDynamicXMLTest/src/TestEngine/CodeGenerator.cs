/*
 * Writes a C# program that replays a test sequence against a device control. InitCodeGeneration
 * writes the using lines, event-history helpers, a comparison helper and the start of Main, where
 * it declares two control instances and attaches event handlers. WriteMethodStatement,
 * WritePropertyStatement, WriteMethodResultAssert and WriteComment then append statements inside
 * Main, and ExitCodeGeneration closes the open braces and the stream, so it must come last. All
 * text goes through CodeStream, a StreamWriter opened lazily on the target file.
 * _declaredVariables is shared by all writes, so each generated local gets its type declaration
 * only once. Control type names and instance names come from the ProgID prefix of the engine's
 * test sequence.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using POSDynamicXMLTest.Serialization;

namespace POSDynamicXMLTest.TestEngine
{
    public class CodeGenerator
    {
        /// <summary>
        /// Supplies ComponentType, which is checked for events, and TestSequence.ProgID, which
        /// selects the generated type and instance names.
        /// </summary>
        private TestEngine _engine = null;
        /// <summary>
        /// Names of locals already declared in the generated Main, with the name stored as both key
        /// and value. All statements land in one method scope, so a second declaration of the same
        /// name would not compile; later writes only assign.
        /// </summary>
        private Dictionary<string, string> _declaredVariables = new Dictionary<string, string>();
        /// <summary>
        /// Stays null until CodeStream is first read.
        /// </summary>
        private StreamWriter _codeStream = null;
        private string _targetFile = string.Empty;
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="engine">The Engine this Manager takes its commands from</param>
        public CodeGenerator(TestEngine engine, string targetFile)
        {
            _engine = engine;
            _targetFile = targetFile;
        }
        #region class initialization
        private TestEngine Engine
        {
            get
            {
                return _engine;
            }
            set
            {
                _engine = value;
            }
        }
        #endregion
        #region code generation coding

        /// <summary>
        /// Must run before any other Write method. It opens the namespace, the class and Main
        /// without closing them; ExitCodeGeneration writes the three closing braces at indent
        /// levels 2, 1 and 0.
        /// </summary>
        public void InitCodeGeneration()
        {
            WriteCodeLine("using System;", 0);
            WriteCodeLine("using System.Collections.Generic;", 0);
            WriteCodeLine("using System.Text;", 0);
            WriteCodeLine("using System.Diagnostics;", 0);
            WriteCodeLine("using System.Windows.Forms;", 0);
            WriteDisclaimer();
            WriteCodeLine("namespace DalreRio", 0);
            WriteCodeLine("{", 0);
            WriteCodeLine("static class Program", 1);
            WriteCodeLine("{", 1);
            // Flag values 1, 2, 4 and 8, so All is 15; the four single values are the keys of the
            // generated event history.
            WriteCodeLine("private enum EEventType", 2);
            WriteCodeLine("{", 2);
            WriteCodeLine("None = 0,", 3);
            WriteCodeLine("OutputComplete = 1,", 3);
            WriteCodeLine("StatusUpdate = 2,", 3);
            WriteCodeLine("ErrorEvent = 4,", 3);
            WriteCodeLine("DirectIOEvent = 8,", 3);
            WriteCodeLine("All = OutputComplete | StatusUpdate | ErrorEvent | DirectIOEvent", 3);
            WriteCodeLine("}", 2);
            // Maps the int passed to CheckEventStates: 0 is Equal, 1 is Larger, 2 is Smaller.
            WriteCodeLine("private enum CompareOperator", 2);
            WriteCodeLine("{", 2);
            WriteCodeLine("Equal = 0,", 3);
            WriteCodeLine("Larger = 1,", 3);
            WriteCodeLine("Smaller = 2", 3);
            WriteCodeLine("}", 2);

            // The generated dictionary starts with an empty list per event type, so the handlers
            // and counters can index it directly before the first event of a type arrives.
            WriteCodeLine("private static Dictionary<EEventType, List<int>> _eventHistory = new Dictionary<EEventType, List<int>>()", 2);
            WriteCodeLine("{", 2);
            WriteCodeLine("{ EEventType.OutputComplete, new List<int>() },", 3);
            WriteCodeLine("{ EEventType.StatusUpdate, new List<int>() },", 3);
            WriteCodeLine("{ EEventType.ErrorEvent, new List<int>() },", 3);
            WriteCodeLine("{ EEventType.DirectIOEvent, new List<int>() }", 3);
            WriteCodeLine("};", 2);
            // Each generated handler appends the event's first int argument to the list for its
            // type, and GetEventCount counts these entries.
            WriteCodeLine("private static void device_StatusUpdateEvent(int Data)", 2);
            WriteCodeLine("{", 2);
            WriteCodeLine("if (null == _eventHistory[EEventType.StatusUpdate])", 3);
            WriteCodeLine("{", 3);
            WriteCodeLine("_eventHistory[EEventType.StatusUpdate] = new List<int>();", 4);
            WriteCodeLine("}", 3);
            WriteCodeLine("_eventHistory[EEventType.StatusUpdate].Add(Data);", 3);
            WriteCodeLine("}", 2);
            WriteCodeLine("private static void device_OutputCompleteEvent(int OutputID)", 2);
            WriteCodeLine("{", 2);
            WriteCodeLine("if (null == _eventHistory[EEventType.OutputComplete])", 3);
            WriteCodeLine("{", 3);
            WriteCodeLine("_eventHistory[EEventType.OutputComplete] = new List<int>();", 4);
            WriteCodeLine("}", 3);
            WriteCodeLine("_eventHistory[EEventType.OutputComplete].Add(OutputID);", 3);
            WriteCodeLine("}", 2);
            // Records ResultCode and then sets pErrorResponse according to _abortOnAsyncError,
            // which SetEventHandlingOnError chooses.
            WriteCodeLine("private static void device_ErrorEvent(int ResultCode, int ResultCodeExtended, int ErrorLocus, ref int pErrorResponse)", 2);
            WriteCodeLine("{", 2);
            WriteCodeLine("if (null == _eventHistory[EEventType.ErrorEvent])", 3);
            WriteCodeLine("{", 3);
            WriteCodeLine("_eventHistory[EEventType.ErrorEvent] = new List<int>();", 4);
            WriteCodeLine("}", 3);
            WriteCodeLine("_eventHistory[EEventType.ErrorEvent].Add(ResultCode);", 3);
            WriteCodeLine("if (_abortOnAsyncError)", 3);
            WriteCodeLine("{", 3);
            WriteCodeLine("pErrorResponse = 12;", 4);
            WriteCodeLine("}", 3);
            WriteCodeLine("else", 3);
            WriteCodeLine("{", 3);
            WriteCodeLine("pErrorResponse = 11;", 4);
            WriteCodeLine("}", 3);
            WriteCodeLine("}", 2);
            WriteCodeLine("private static void device_DirectIOEvent(int EventNumber, ref int pData, ref string pString)", 2);
            WriteCodeLine("{", 2);
            WriteCodeLine("if (null == _eventHistory[EEventType.DirectIOEvent])", 3);
            WriteCodeLine("{", 3);
            WriteCodeLine("_eventHistory[EEventType.DirectIOEvent] = new List<int>();", 4);
            WriteCodeLine("}", 3);
            WriteCodeLine("_eventHistory[EEventType.DirectIOEvent].Add(EventNumber);", 3);
            WriteCodeLine("}", 2);
            // Collects the matches first and removes them afterwards, because removing from a List
            // while foreach enumerates it throws InvalidOperationException. An eventInstanceData
            // of -1 clears the whole list. Duplicates are collected once per occurrence, so all of
            // them go: for [3, 5, 3] and data 3, itemsToDelete is [3, 3] and the list becomes [5].
            WriteCodeLine("private static void ResetEventStatistic(int instanceID, int evType, int eventInstanceData)", 2);
            WriteCodeLine("{", 2);
            WriteCodeLine("List<int> itemsToDelete = new List<int>();", 3);
            WriteCodeLine("foreach (int item in _eventHistory[(EEventType)evType])", 3);
            WriteCodeLine("{", 3);
            WriteCodeLine("if (eventInstanceData == -1 || eventInstanceData == item)", 4);
            WriteCodeLine("{", 4);
            WriteCodeLine("itemsToDelete.Add(item);", 5);
            WriteCodeLine("}", 4);
            WriteCodeLine("}", 3);
            WriteCodeLine("foreach (int item in itemsToDelete)", 3);
            WriteCodeLine("{", 3);
            WriteCodeLine("_eventHistory[(EEventType)evType].Remove(item);", 4);
            WriteCodeLine("}", 3);
            WriteCodeLine("}", 2);
            // Starts as true; SetEventHandlingOnError keeps it true for mode 0 and sets it false
            // for any other mode.
            WriteCodeLine("private static bool _abortOnAsyncError = true;", 2);
            WriteCodeLine("public static void SetEventHandlingOnError(int errorHandlingMode)", 2);
            WriteCodeLine("{", 2);
            WriteCodeLine("if (errorHandlingMode == 0)", 3);
            WriteCodeLine("{", 3);
            WriteCodeLine("_abortOnAsyncError = true;", 4);
            WriteCodeLine("}", 3);
            WriteCodeLine("else", 3);
            WriteCodeLine("{", 3);
            WriteCodeLine("_abortOnAsyncError = false;", 4);
            WriteCodeLine("}", 3);
            WriteCodeLine("}", 2);
            // -1 stands for no filter, so every recorded entry of the type is counted.
            WriteCodeLine("private static int GetEventCount(int eventType)", 2);
            WriteCodeLine("{", 2);
            WriteCodeLine("return GetEventCount(eventType, -1);", 3);
            WriteCodeLine("}", 2);
            // Example: for a list [1, 2, 2], instanceData 2 gives 2 and -1 gives 3.
            WriteCodeLine("private static int GetEventCount(int eventType, int instanceData)", 2);
            WriteCodeLine("{", 2);
            WriteCodeLine("int ret = 0;", 3);
            WriteCodeLine("foreach (int item in _eventHistory[(EEventType)eventType])", 3);
            WriteCodeLine("{", 3);
            WriteCodeLine("if (instanceData == -1 || instanceData == item)", 4);
            WriteCodeLine("{", 4);
            WriteCodeLine("ret++;", 5);
            WriteCodeLine("}", 4);
            WriteCodeLine("}", 3);
            WriteCodeLine("return ret;", 3);
            WriteCodeLine("}", 2);
            // The generated check returns 0 at once for an instance ID above 2 and raises an ID
            // below 1 to 1. It then processes the Windows message queue until the wait time has
            // passed instead of sleeping, so handlers can run during the wait. After that it
            // counts the events, compares the count and throws on a mismatch; otherwise it returns
            // 0.
            WriteCodeLine("public static long CheckEventStates(", 2);
            WriteCodeLine("int waitTimeInMilliSeconds,", 3);
            WriteCodeLine("int comparedEvType,", 3);
            WriteCodeLine("int comparedInstanceID,", 3);
            WriteCodeLine("int comparedEventInstanceData,", 3);
            WriteCodeLine("int expectedCounterValue,", 3);
            WriteCodeLine("int compareOperator)", 3);
            WriteCodeLine("{", 2);
            WriteCodeLine("if (comparedInstanceID > 2)", 3);
            WriteCodeLine("{", 3);
            WriteCodeLine("return 0;", 4);
            WriteCodeLine("}", 3);
            WriteCodeLine("if (comparedInstanceID < 1)", 3);
            WriteCodeLine("comparedInstanceID = 1;", 4);
            WriteCodeLine("long ret = 0;", 3);
            WriteCodeLine("DateTime dtStopWaiting = DateTime.Now.AddMilliseconds(waitTimeInMilliSeconds);", 3);
            WriteCodeLine("while (DateTime.Now < dtStopWaiting)", 3);
            WriteCodeLine("{", 3);
            WriteCodeLine("Application.DoEvents();", 4);
            WriteCodeLine("}", 3);
            WriteCodeLine("int eventCount = 0;", 3);
            // A value of -1 or below counts all entries of the type, and 0 or above counts only
            // entries equal to it.
            WriteCodeLine("if (comparedEventInstanceData > -1)", 3);
            WriteCodeLine("{", 3);
            WriteCodeLine("eventCount = GetEventCount(comparedEvType, comparedEventInstanceData);", 4);
            WriteCodeLine("}", 3);
            WriteCodeLine("else", 3);
            WriteCodeLine("{", 3);
            WriteCodeLine("eventCount = GetEventCount(comparedEvType);", 4);
            WriteCodeLine("}", 3);
            // Larger passes when the expected value is greater than the count, and Smaller when it
            // is less: expected 3 and count 2 pass Larger. An int outside 0 to 2 matches no case,
            // so the flag stays false and the check throws.
            WriteCodeLine("CompareOperator typedCompareOperator = (CompareOperator)compareOperator;", 3);
            WriteCodeLine("bool eventCounterAsExpected = false;", 3);
            WriteCodeLine("switch (typedCompareOperator)", 3);
            WriteCodeLine("{", 3);
            WriteCodeLine("case CompareOperator.Equal:", 4);
            WriteCodeLine("eventCounterAsExpected = (expectedCounterValue == eventCount);", 5);
            WriteCodeLine("break;", 5);
            WriteCodeLine("case CompareOperator.Larger:", 4);
            WriteCodeLine("eventCounterAsExpected = (expectedCounterValue > eventCount);", 5);
            WriteCodeLine("break;", 5);
            WriteCodeLine("case CompareOperator.Smaller:", 4);
            WriteCodeLine("eventCounterAsExpected = (expectedCounterValue < eventCount);", 5);
            WriteCodeLine("break;", 5);
            WriteCodeLine("}", 3);
            WriteCodeLine("if (!eventCounterAsExpected)", 3);
            WriteCodeLine("{", 3);
            // (char)34 writes a double quote, so the message becomes a string literal in the
            // generated code; {0} and {1} are filled in only when the generated program runs.
            WriteCodeLine("string errorMessage = String.Format(" + (char)34 + "A number of {0} events were expected, a number of {1} was delivered" + (char)34 + ", expectedCounterValue, eventCount);", 4);
            WriteCodeLine("throw new Exception(errorMessage);", 4);
            WriteCodeLine("}", 3);
            WriteCodeLine("return ret;", 3);
            WriteCodeLine("}", 2);
            WriteCodeLine("[STAThread]", 2);
            WriteCodeLine("static void Main(string[] args)", 2);
            WriteCodeLine("{", 2);
            WriteCodeLine("//Please regard for productive code: it is possible that properties and methods do throw exceptions in case", 3);
            WriteCodeLine("//that an expected sequence is broken, e.g. setting and resetting tare weight in price calculations with the scale", 3);
            WriteCodeLine("", 3);
            WriteCodeLine("//declare instances, which are used for programming against", 3);
            // The instance names end in 1 and 2, the instance numbers that WriteMethodStatement
            // and WritePropertyStatement receive.
            WriteCodeLine(GetCodeControlType() + " " + GetCodeControlInstance(1) + " = new " + GetCodeControlType() + "();", 3);
            WriteCodeLine(GetCodeControlType() + " " + GetCodeControlInstance(2) + " = new " + GetCodeControlType() + "();", 3);
            WriteCodeLine("//attach handlers to events", 3);
            // Only the events the control has are attached, each with the delegate type of the
            // control's own event.
            WriteEventHandlerAttachment(1, "ErrorEvent");
            WriteEventHandlerAttachment(1, "StatusUpdateEvent");
            WriteEventHandlerAttachment(1, "OutputCompleteEvent");
            WriteEventHandlerAttachment(1, "DirectIOEvent");
            WriteEventHandlerAttachment(2, "ErrorEvent");
            WriteEventHandlerAttachment(2, "StatusUpdateEvent");
            WriteEventHandlerAttachment(2, "OutputCompleteEvent");
            WriteEventHandlerAttachment(2, "DirectIOEvent");
        }
        /// <summary>
        /// Looks the event up by name on the engine's component type. The attached handler is
        /// "device_" plus the event name, so "ErrorEvent" attaches device_ErrorEvent, one of the
        /// handlers InitCodeGeneration writes.
        /// </summary>
        private void WriteEventHandlerAttachment(int instanceID, string eventName)
        {
            if (null != Engine.ComponentType.GetEvent(eventName))
            {
                WriteCodeLine(GetCodeControlInstance(instanceID) + "." + eventName + " += device_" + eventName + ";", 3);
            }
        }
        /// <summary>
        /// Puts a blank line before and after the marker comment in the generated file.
        /// </summary>
        private void WriteDisclaimer()
        {
            WriteCodeLine("", 0);
            WriteCodeLine("/* ***** Disclaimer **** */", 0);
            WriteCodeLine("", 0);
        }
        /// <summary>
        /// Checks the ProgID prefixes in order, and the first match picks the generated type name.
        /// With no match the result is empty.
        /// </summary>
        private string GetCodeControlType()
        {
            string retVal = string.Empty;
            if (Engine.TestSequence.ProgID.StartsWith("IxnenorOPOS.POSPrinterCtrl"))
            {
                retVal = "OposPOSPrinterLib.OPOSPOSPrinter";
            }
            else if (Engine.TestSequence.ProgID.StartsWith("IxnenorOPOS.POSCashDrawerCtrl"))
            {
                retVal = "AXOposLib.POSCashDrawerCtrl";
            }
            else if (Engine.TestSequence.ProgID.StartsWith("IxnenorOPOS.POSScaleCtrl"))
            {
                retVal = "OposPOSScaleLib.OPOSPOSScale";
            }
            return retVal;
        }
        /// <summary>
        /// Uses the same prefix order as GetCodeControlType and appends the instance number: the
        /// printer prefix with 2 gives "printer2". With no match only the number remains, for
        /// example "2".
        /// </summary>
        private string GetCodeControlInstance(int instanceID)
        {
            string retVal = string.Empty;
            if (Engine.TestSequence.ProgID.StartsWith("IxnenorOPOS.POSPrinterCtrl"))
            {
                retVal = "printer";
            }
            else if (Engine.TestSequence.ProgID.StartsWith("IxnenorOPOS.POSCashDrawerCtrl"))
            {
                retVal = "drawer";
            }
            else if (Engine.TestSequence.ProgID.StartsWith("IxnenorOPOS.POSScaleCtrl"))
            {
                retVal = "scale";
            }
            retVal += instanceID.ToString();
            return retVal;
        }
        /// <summary>
        /// The configured target file, where the code will be generated
        /// </summary>
        private string TargetFile
        {
            get
            {

                // Creates an empty file when none exists and closes its handle right away, so the
                // file is not held open when the StreamWriter opens it.
                if (!File.Exists(_targetFile))
                {
                    FileStream f = File.Create(_targetFile);
                    f.Close();
                }
                return _targetFile;
            }
        }
        /// <summary>
        /// The code stream lazily instantiates a new StreamWriter, when it is accessed the first time
        /// </summary>
        protected StreamWriter CodeStream
        {
            get
            {
                if (null == _codeStream)
                {
                    // new StreamWriter(path) overwrites an existing file, so each generator run
                    // replaces what the last one wrote.
                    _codeStream = new StreamWriter(TargetFile);
                }
                return _codeStream;
            }
        }
        /// <summary>
        /// Get a String representation for a Test Parameter. This representation will then be added to the current code snippet
        /// </summary>
        /// <param name="paramType">The type of the Test Parameter</param>
        /// <param name="paramValue">The Test Parameter to represent</param>
        /// <returns>String representation of this parameter</returns>
        private string FormatParamValue(Type paramType, object paramValue)
        {
            // Picks the literal form from the type name prefix. A by-ref type name such as
            // "String&" still starts with "String" and is formatted the same way. A null value
            // becomes null whatever the type.
            string retVal = string.Empty;
            if (paramValue == null)
            {
                retVal = "null";
            }
            else if (paramType.Name.StartsWith("String"))
            {
                // Writes a verbatim literal, so backslashes need no escaping. A double quote
                // inside the value is doubled, as a verbatim literal requires.
                retVal = "@" + (char)34 + paramValue.ToString().Replace("\"", "\"\"") + (char)34;
            }
            else if (paramType.Name.StartsWith("Bool"))
            {
                // The comparison ignores case, so "True" and "TRUE" give true; any other text,
                // including "1", gives false.
                if (0 == string.Compare(paramValue.ToString(), "true", true))
                {
                    retVal = "true";
                }
                else
                {
                    retVal = "false";
                }
            }
            else if (paramType.Name.StartsWith("Decimal"))
            {
                // A decimal literal needs the m suffix and a point as decimal separator.
                retVal = ((decimal)paramValue).ToString(System.Globalization.CultureInfo.InvariantCulture) + "m";
            }
            else
            {
                // All other types rely on ToString giving a valid C# literal. This can fail for
                // enum names written without their type.
                retVal = paramValue.ToString();
            }
            return retVal;
        }

        /// <summary>
        /// Makes two passes over the parameters. The first writes a declaration or assignment for
        /// each out parameter, using the value in callParams; the second builds the call.
        /// callParams is indexed by position, so it needs one entry per parameter. Example: int
        /// M(int a, out string b) with [5, "x"] on instance 1 gives String b = @"x"; and then int
        /// retVal = printer1.M(5, out b); for the printer prefix.
        /// </summary>
        public void WriteMethodStatement(int instance, MethodInfo methodInfo, object[] callParams, int indentLevel)
        {
            string statement = "";
            int i = 0;
            foreach (ParameterInfo p in methodInfo.GetParameters())
            {
                if (p.IsOut)
                {
                    /* datatypes out parameters must be added to declaredTypes, because they need to be declared at first time appearance in C#*/
                    string typeName = p.ParameterType.Name;
                    // By-ref parameter types have a Name ending in "&", so "Int32&" becomes
                    // "Int32". That name compiles in the generated file because it imports System.
                    if (typeName.Contains("&"))
                    {
                        typeName = typeName.Replace("&", "");
                    }
                    if (!_declaredVariables.ContainsKey(p.Name))
                    {
                        statement += new String('\t', 3) + typeName + " " + p.Name + " = " + FormatParamValue(p.ParameterType, callParams[i]) + ";\r\n";
                        _declaredVariables.Add(p.Name, p.Name);
                    }
                    else
                    {
                        statement += new String('\t', 3) + p.Name + " = " + FormatParamValue(p.ParameterType, callParams[i]) + ";\r\n";
                    }
                }
                i += 1;
            }
            // The out-parameter lines are written as one block. Each line already carries its own
            // tabs and line break, so the indent level passed is 0.
            if (statement.Length > 0)
            {
                WriteCodeLine(statement, 0);
                statement = string.Empty;
            }
            // Only Int32 results are stored in retVal, the variable WriteMethodResultAssert
            // compares. Calls with any other return type are written as plain statements and their
            // result is dropped.
            if (methodInfo.ReturnType == typeof(Int32))
            {
                if (_declaredVariables.ContainsKey("retVal"))
                {
                    statement += "retVal = ";
                }
                else
                {
                    statement += "int retVal = ";
                    _declaredVariables.Add("retVal", "retVal");
                }
            }
            // Methods declared on TestEngine itself are written as bare calls with no instance
            // prefix.
            if (methodInfo.DeclaringType != typeof(TestEngine))
            {
                statement += GetCodeControlInstance(instance) + ".";
            }
            statement += methodInfo.Name + "(";
            i = 0;

            /* add formatted out variables */
            foreach (ParameterInfo p in methodInfo.GetParameters())
            {
                if (p.IsOut)
                {
                    // An in/out parameter is passed as ref, an out-only parameter as out. The
                    // variable was initialised above, which ref requires.
                    statement += (p.IsIn ? "ref " : "out ") + p.Name + ", ";
                }
                else
                {
                    statement += FormatParamValue(p.ParameterType, callParams[i]) + ", ";
                }
                i += 1;
            }
            // Removes the trailing ", " after the last argument: "M(5, out b, " becomes "M(5, out
            // b". With no parameters nothing was appended, so nothing is cut.
            if (methodInfo.GetParameters().GetLength(0) > 0)
            {
                statement = statement.Substring(0, statement.Length - 2);
            }
            // The statement already ends in "\r\n" and WriteLine adds another line break, so a
            // blank line follows each generated call.
            statement = new string('\t', 3) + statement + ");\r\n";
            WriteCodeLine(statement, 0);
        }
        /// <summary>
        /// Writes the expected return text from the call's response into a Debug.Assert against
        /// retVal. A call with an Int32 result must have been written first, because that is where
        /// retVal is declared.
        /// </summary>
        public void WriteMethodResultAssert(SingleCall call, long returnValue, int indentLevel)
        {
            WriteCodeLine("Debug.Assert(" + call.Response.ExpectedReturn + " == retVal, " + (char)34 + "Checking Return Values" + (char)34 + ");", indentLevel);
        }
        /// <summary>
        /// When callSetter is true, writes an assignment to the control property. Otherwise it
        /// reads the property into a local of the same name, which is declared with the property's
        /// type name on the first read and only assigned afterwards.
        /// </summary>
        public void WritePropertyStatement(int instance, PropertyInfo propInfo, object propValue, bool callSetter)
        {
            string statement = string.Empty;
            if (callSetter)
            {
                statement = GetCodeControlInstance(instance) + "." + propInfo.Name + "=" + FormatParamValue(propInfo.PropertyType, propValue);
            }
            else
            {
                if (_declaredVariables.ContainsKey(propInfo.Name))
                {
                    statement = propInfo.Name + "=" + GetCodeControlInstance(instance) + "." + propInfo.Name;
                }
                else
                {
                    string typeName = propInfo.PropertyType.Name;
                    if (typeName.Contains("&"))
                    {
                        typeName = typeName.Replace("&", "");
                    }
                    statement = typeName + " " + propInfo.Name + " = " + GetCodeControlInstance(instance) + "." + propInfo.Name;
                    _declaredVariables.Add(propInfo.Name, propInfo.Name);
                }
            }
            if (!string.IsNullOrEmpty(statement))
            {
                statement += ";";
                WriteCodeLine(statement, 3);
            }
        }
        /// <summary>
        /// Adds one tab per indent level and writes through CodeStream, so the first call opens the
        /// target file.
        /// </summary>
        public void WriteCodeLine(string statement, int indentLevel)
        {
            CodeStream.WriteLine(new string('\t', indentLevel) + statement);
        }
        public void WriteComment(string commentText, int indentLevel)
        {
            // Splits only on "\r\n" and writes each piece as its own // line: "a\r\nb" becomes //a
            // and //b.
            string[] commentLines = System.Text.RegularExpressions.Regex.Split(commentText, "\r\n");
            foreach (string commentLine in commentLines)
            {
                CodeStream.WriteLine(new string('\t', indentLevel) + "//" + commentLine);
            }
        }
        /// <summary>
        /// Closes Main, the class and the namespace that InitCodeGeneration opened. Close also
        /// flushes the buffered text into the target file.
        /// </summary>
        public void ExitCodeGeneration()
        {
            WriteCodeLine("}", 2);
            WriteCodeLine("}", 1);
            WriteCodeLine("}", 0);
            if (null != CodeStream)
            {
                CodeStream.Close();
            }
        }

        #endregion
    }
}
