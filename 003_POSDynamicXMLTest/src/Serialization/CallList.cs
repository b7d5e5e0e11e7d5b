/*
 * Models a test script as XML: a CALLS root of CALL entries, each holding a command with its input
 * arguments, the expected outputs, a comment and a flag choosing whether the command belongs to
 * the test extension or to the tested component. After loading, the caller must assign Engine on
 * the CallList, which pushes the same TestEngine into every call, and SourceFileName, which
 * ValidateSpex copies to each call. Validation then asks the engine whether the named method or
 * property exists and whether each argument string converts to the needed type, collecting
 * warnings and errors as entries.
 */
namespace POSDynamicXMLTest.Serialization
{
    using System.Xml.Serialization;

    [XmlRoot(ElementName = "CALLS")]
    public class CallList {
        private System.ComponentModel.BindingList<SingleCall> m_callList = null;

        string m_sourceFileName = string.Empty;

        TestEngine.TestEngine m_engine = null;
        
        /// <summary>
        /// Parameterless constructor, as XmlSerializer needs; objects built this way have a null
        /// Engine until one is assigned.
        /// </summary>
        public CallList()
        {}

        public CallList(TestEngine.TestEngine engine)
        {
            this.m_engine = engine;
        }

        [System.Xml.Serialization.XmlIgnore()]
        internal TestEngine.TestEngine Engine
        {
            get
            {
                return this.m_engine;
            }
            set 
            {
                this.m_engine = value;
                // Only calls present at this moment get the engine; calls added to Calls later
                // keep whatever Engine they already have.
                foreach(SingleCall entry in this.Calls)
                {
                  entry.Engine = this.m_engine;
                }
            }
        }

        /// <summary>
        /// Reading it never returns null; a null assignment is replaced by a new empty BindingList
        /// on the next read.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("CALL")]
        public System.ComponentModel.BindingList<SingleCall> Calls {
            get {
                if(null ==this.m_callList)
                {
                    this.m_callList= new System.ComponentModel.BindingList<SingleCall>();
                }
                return this.m_callList;
            }
            set {
                this.m_callList = value;
            }
        }


        public void Persist(string fileAndPath)
        {
            // Only the public XML-mapped members are stored; Engine and SourceFileName are
            // XmlIgnore and do not survive a save.
            XmlFile.Write(this, fileAndPath);
        }

        [System.Xml.Serialization.XmlIgnore()]
        internal string SourceFileName
        {
            get
            {
                return this.m_sourceFileName;
            }
            set
            {
                this.m_sourceFileName = value;
            }
        }

        /// <summary>
        /// Results are concatenated in call order, so entries for the first CALL come first; an
        /// empty list means no problem was found.
        /// </summary>
        public System.Collections.Generic.List<TestEngine.ValidationEntry> ValidateSpex()
        {
            System.Collections.Generic.List<TestEngine.ValidationEntry> result = new System.Collections.Generic.List<TestEngine.ValidationEntry>(); 
            foreach(SingleCall entry in this.Calls)
            {
                // Copied before each call validates so every ValidationEntry it creates names the
                // script file.
                entry.SourceFileName = this.SourceFileName; 
                result.AddRange(entry.ValidateSpex());
            }
            return result;
        }
    }
    
    /// <summary>
    /// One CALL: the command and its arguments in IN and the expected results in EXPECTED_OUT, both
    /// addressed by 1-based argument number through SetParameterEntry and GetParameterEntry.
    /// </summary>
    public class SingleCall 
    {
        
        private string m_comment = string.Empty;
        
        private InputParams m_inParams = null;
        
        private OutputParams m_response = null;

        private bool m_isTestExtensionMethod = false;

        private string m_sourceFileName = string.Empty;

        TestEngine.TestEngine m_engine = null;

        public SingleCall()
        {}

        public SingleCall(TestEngine.TestEngine engine)
        {
            this.m_engine = engine;
        }

        /// <summary>
        /// Shares the Engine reference but builds new InputParams and OutputParams from the
        /// reference's; the reference's lazy getters make sure neither passed object is null.
        /// </summary>
        public SingleCall(SingleCall reference)
        {
            this.Comment = reference.Comment;
            this.Engine = reference.Engine;
            this.SourceFileName = reference.SourceFileName;
            this.InParams = new InputParams(reference.InParams);
            this.Response = new OutputParams(reference.Response);
            this.IsTestExtensionMethod = reference.IsTestExtensionMethod;
        }

        [System.Xml.Serialization.XmlIgnore()]
        internal TestEngine.TestEngine Engine
        {
            get
            {
                return this.m_engine;
            }
            set
            {
                this.m_engine = value; 
            }
        }

        [System.Xml.Serialization.XmlAttributeAttribute(AttributeName = "COMMENT")]
        public string Comment
        {
            get {
                return this.m_comment;
            }
            set {
                this.m_comment = value;
            }
        }
        
        /// <summary>
        /// Never null when read, so ValidateSpex can read InParams.Arg1IN without checking.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("IN")]
        public InputParams InParams {
            get {
                if(null ==this.m_inParams)
                {
                    this.m_inParams= new InputParams();
                }
                return this.m_inParams;
            }
            set {
                this.m_inParams = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("EXPECTED_OUT")]
        public OutputParams Response {
            get {
                if (null == this.m_response)
                {
                    this.m_response = new OutputParams();
                }
                return this.m_response;
            }
            set {
                this.m_response = value;
            }
        }

        [System.Xml.Serialization.XmlAttributeAttribute(AttributeName = "IsTestExtensionMethod")]
        public bool IsTestExtensionMethod
        {
            get
            {
                return this.m_isTestExtensionMethod;
            }
            set
            {
                this.m_isTestExtensionMethod = value;
            }
        }

        /// <summary>
        /// Maps an argument number to a property by name and writes the string into it by
        /// reflection: input 2 addresses InParams.Arg2IN, and output 2 addresses
        /// Response.ExpectedArg2Out. A number with no such property makes GetProperty return null,
        /// and the following SetValue then throws.
        /// </summary>
        internal void SetParameterEntry(int parameterNumber, bool isInParameter, string parameterValue)
        {
            string fullyQualifiedParameter = string.Empty;
            System.Reflection.PropertyInfo valueProperty = null;

            if (isInParameter)
            {
                fullyQualifiedParameter = "Arg" + parameterNumber.ToString() + "IN";
                valueProperty = this.InParams.GetType().GetProperty(fullyQualifiedParameter);
                valueProperty.SetValue(this.InParams, parameterValue, null);
            }
            else
            {
                fullyQualifiedParameter = "ExpectedArg" + parameterNumber.ToString() + "Out";
                valueProperty = this.Response.GetType().GetProperty(fullyQualifiedParameter);
                valueProperty.SetValue(this.Response, parameterValue, null);
            }

        }

        /// <summary>
        /// Reads back the property SetParameterEntry writes, using the same name pattern; the value
        /// is cast to string, so the property must hold a string.
        /// </summary>
        internal string GetParameterEntry(int parameterNumber, bool isInParameter)
        {
            string result = string.Empty;
            string fullyQualifiedParameter = string.Empty;
            System.Reflection.PropertyInfo valueProperty = null;

            if (isInParameter)
            {
                fullyQualifiedParameter = "Arg" + parameterNumber.ToString() + "IN";
                valueProperty = this.InParams.GetType().GetProperty(fullyQualifiedParameter);
                result = (string)valueProperty.GetValue(this.InParams, null);
            }
            else
            {
                fullyQualifiedParameter = "ExpectedArg" + parameterNumber.ToString() + "Out";
                valueProperty = this.Response.GetType().GetProperty(fullyQualifiedParameter);
                result = (string)valueProperty.GetValue(this.Response, null);
            }
            return result;
        }

        [System.Xml.Serialization.XmlIgnore()]
        internal string SourceFileName
        {
            get 
            {
                return this.m_sourceFileName;
            }
            set 
            {
                this.m_sourceFileName = value;
            }
        }

        public System.Collections.Generic.List<TestEngine.ValidationEntry> ValidateSpex()
        {
            System.Collections.Generic.List<TestEngine.ValidationEntry> result = new System.Collections.Generic.List<TestEngine.ValidationEntry>();
            // Upper-cased before lookup, so the search key is the same whatever case the script
            // uses.
            string methodName = InParams.Command.ToUpper();

            System.Reflection.MethodInfo methodInfo = null;
            System.Reflection.PropertyInfo propertyInfo = null;
            TestEngine.ValidationEntry entry;

            
            // The flag decides which side is searched: the engine's test extension or the
            // component under test.
            if (this.IsTestExtensionMethod)
            {
                methodInfo = this.Engine.FindExtensionMethod(methodName);
            }
            else
            {
                methodInfo = this.Engine.FindComponentMethod(methodName);
            }

            // A property is only looked for when no method of that name exists, so a method wins
            // over a property.
            if (null == methodInfo)
            {
                // Accessor-style commands are reduced to the property name: Command
                // "SetDeviceEnabled" becomes SETDEVICEENABLED, finds no method, and is looked up
                // as property DEVICEENABLED. Any name starting with SET or GET loses these three
                // letters.
                if (methodName.StartsWith("SET") || methodName.StartsWith("GET"))
                {
                    methodName = methodName.Substring(3);
                }
                if (this.IsTestExtensionMethod)
                {
                    propertyInfo = this.Engine.FindExtensionProperty(methodName);
                }
                else
                {
                    propertyInfo = this.Engine.FindComponentProperty(methodName);
                }
            }
            // Neither lookup found anything; the error text shows Command as written in the
            // script, not the upper-cased key.
            if ((null == propertyInfo) && (null == methodInfo))
            {
                entry = new TestEngine.ValidationEntry();
                entry.Severity = TestEngine.ValidationSeverity.Error;
                entry.HintText = string.Format("No function oder property {0} found", this.InParams.Command);
                entry.SourceFileName = this.SourceFileName;
                result.Add(entry);
            }

            // In case of a property the assigned values have to be convertible to the property type
            if (null != propertyInfo)
            {
                // A writable property is checked against Arg1IN, the value to assign. An empty
                // value only warns, while a value that GetValue4Type rejects by throwing becomes
                // an error with the exception text appended.
                if (propertyInfo.CanWrite)
                {
                    try
                    {
                        if (string.IsNullOrEmpty(this.InParams.Arg1IN))
                        {
                            entry = new TestEngine.ValidationEntry(TestEngine.ValidationSeverity.Warning, string.Format("Writable Property {0} is not assigned a value", propertyInfo.Name), this.SourceFileName);
                            result.Add(entry);
                        }
                        else
                        {
                            this.Engine.GetValue4Type(propertyInfo.PropertyType, this.InParams.Arg1IN);
                        }
                    }
                    catch (System.Exception ex)
                    {
                        entry = new TestEngine.ValidationEntry(TestEngine.ValidationSeverity.Error, string.Format("Property {0} has the wrong format (in).", propertyInfo.Name) + ex.ToString(), this.SourceFileName);
                        result.Add(entry);
                    }
                }
                // A readable property is checked the same way against ExpectedArg1Out, so a
                // read-write property can yield two entries for one call.
                if (propertyInfo.CanRead)
                {
                    try
                    {
                        if (string.IsNullOrEmpty(this.Response.ExpectedArg1Out))
                        {
                            entry = new TestEngine.ValidationEntry(TestEngine.ValidationSeverity.Warning, string.Format("Readable Property {0} is not assigned a value", propertyInfo.Name), this.SourceFileName);
                            result.Add(entry);
                        }
                        else
                        {
                            this.Engine.GetValue4Type(propertyInfo.PropertyType, this.Response.ExpectedArg1Out);
                        }
                    }
                    catch (System.Exception ex)
                    {
                        entry = new TestEngine.ValidationEntry(TestEngine.ValidationSeverity.Error, string.Format("Property {0} has the wrong format (out)", propertyInfo.Name) + ex.ToString(), this.SourceFileName);
                        result.Add(entry);
                    }
                }

            }
            if (null != methodInfo)
            {
                // Parameters are matched by position: the parameter at index 0 uses argument
                // number 1, that is, Arg1IN and ExpectedArg1Out.
                System.Reflection.ParameterInfo[] parameters = methodInfo.GetParameters();

                for (int parameterCount = 0; parameterCount < parameters.Length; parameterCount++)
                {
                    System.Reflection.ParameterInfo parameter = parameters[parameterCount];

                    // A parameter marked both in and out is checked against both its input and its
                    // expected value. A plain parameter carries neither mark and is an input.
                    if (parameter.IsIn || !parameter.IsOut)
                    {
                        // Unlike the property checks, an empty string draws no warning here; it is
                        // passed to GetValue4Type like any other value.
                        string argSetting = this.GetParameterEntry(parameterCount + 1, true);
                        try
                        {
                            this.Engine.GetValue4Type(parameter.ParameterType, argSetting);
                        }
                        catch (System.Exception ex)
                        {
                            entry = new TestEngine.ValidationEntry(TestEngine.ValidationSeverity.Error, string.Format("Parameter {0} for method {1} has the wrong format (in).", parameter.Name, methodInfo.Name) + ex.ToString(), this.SourceFileName);
                            result.Add(entry);
                        }
                    }
                    // Checked independently of the input branch, so one parameter can add two
                    // errors.
                    if (parameter.IsOut)
                    {
                        string argSetting = this.GetParameterEntry(parameterCount + 1, false);
                        try
                        {
                            this.Engine.GetValue4Type(parameter.ParameterType, argSetting);
                        }
                        catch (System.Exception ex)
                        {
                            entry = new TestEngine.ValidationEntry(TestEngine.ValidationSeverity.Error, string.Format("Parameter {0} für Methode {1} has the wrong format (out.)", parameter.Name, methodInfo.Name) + ex.ToString(), this.SourceFileName);
                            result.Add(entry);
                        }
                    }
                }
            }

            // Conversion exceptions caught above end up here as Error entries rather than
            // propagating.
            return result;
        }   
     }
}
