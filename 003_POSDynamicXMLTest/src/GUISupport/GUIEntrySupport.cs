/*
 * Defines the XML shape XmlSerializer uses for per-parameter support data: a MethodSpecifications
 * root holding Parameter entries, each naming an optional method or property, a parameter and a
 * list of drop-down values. GetParameterSupport searches these entries, ignoring case, for one
 * parameter of one method, and falls back to an entry that names no method.
 */
namespace POSDynamicXMLTest.GUISupport
{
    using System.Xml.Serialization;

    [System.Xml.Serialization.XmlRootAttribute(ElementName = "MethodSpecifications")]
    public class GUIEntrySupport {
        
        /// <summary>
        /// Lazily created, so reading it never gives null; assigning null is allowed, and the next
        /// read returns a new empty list.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("Parameter")]
        public System.Collections.Generic.List<ParameterSupport> ParameterSupport {
            get {
                if(null == this.m_parameterSupport)
                {
                    this.m_parameterSupport = new System.Collections.Generic.List<ParameterSupport>();
                }
                return this.m_parameterSupport;
            }
            set {
                this.m_parameterSupport = value;
            }
        }

        /// <summary>
        /// A method-name match that also matches the parameter, or any parameter when parameterName
        /// is empty, returns at once; otherwise the last no-method entry with that parameter name
        /// is returned, else null. For entries {"", "Amount"} and {"PrintNormal", "Amount"}, the
        /// call ("printnormal", "AMOUNT") records the first, then hits the second and returns it.
        /// </summary>
        public ParameterSupport GetParameterSupport(string methodName, string parameterName)
        {
            ParameterSupport resultValue = null;
            foreach(ParameterSupport element in ParameterSupport)
            {
                if((string.IsNullOrEmpty(element.PropertyOrMethodName) && (!string.IsNullOrEmpty(parameterName) && string.Compare(element.ParamName, parameterName, true) == 0)))
                {
                    resultValue = element;
                }

                if((string.Compare(element.PropertyOrMethodName, methodName, true) == 0) && (string.IsNullOrEmpty(parameterName)  || string.Compare(element.ParamName, parameterName, true) == 0))
                {
                    resultValue = element;
                    break;
                }

            }
            return resultValue;
        }

        private System.Collections.Generic.List<ParameterSupport> m_parameterSupport = null;
    }

    [System.SerializableAttribute()]
    public class ParameterSupport 
    {
        [System.Xml.Serialization.XmlElementAttribute("PropertyOrMethodName")]
        public string PropertyOrMethodName {
            get {
                return this.m_methodName;
            }
            set {
                this.m_methodName = value;
            }
        }

        public string ParamName
        {
            get
            {
                return this.m_paramName;
            }
            set 
            {
                this.m_paramName = value;
            }
        }


        public System.Collections.Generic.List<DropDownValue> DropDownValues {
            get {
                if(null == this.m_dropDownValues)
                {
                    this.m_dropDownValues = new System.Collections.Generic.List<DropDownValue>();
                }
                return this.m_dropDownValues;
            }
            set {
                this.m_dropDownValues = value;
            }
        }

        private string m_methodName = "";

        private string m_paramName = string.Empty;

        private System.Collections.Generic.List<DropDownValue> m_dropDownValues = null;
    }
}
