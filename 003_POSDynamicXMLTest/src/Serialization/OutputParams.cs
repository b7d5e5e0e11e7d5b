/*
 * Holds the expected outcome of one call: a numeric return code and ten expected out-argument
 * strings, serialized as XML attributes. ExpectedReturn defaults to -1 and every string to "", so
 * missing attributes keep those values. The copy constructor duplicates all eleven values, while
 * ClearArgs resets only the ten strings.
 */
using System;
using System.Xml.Serialization;

namespace POSDynamicXMLTest.Serialization
{
    public class OutputParams
    {
        /// <summary>
        /// -1 is what ExpectedReturn holds when EXPECTED_RETURN is absent. GetPrintNormalCallList
        /// copies this value unchanged into the generated PrintNormal call.
        /// </summary>
        private long m_expectedReturn = -1;

        private string m_expectedArg1Out = String.Empty;
        private string m_expectedArg2Out = String.Empty;
        private string m_expectedArg3Out = String.Empty;
        private string m_expectedArg4Out = String.Empty;
        private string m_expectedArg5Out = String.Empty;
        private string m_expectedArg6Out = String.Empty;
        private string m_expectedArg7Out = String.Empty;
        private string m_expectedArg8Out = String.Empty;
        private string m_expectedArg9Out = String.Empty;
        private string m_expectedArg10Out = String.Empty;

        public OutputParams()
        {
        }

        /// <summary>
        /// Copies the ten strings and the return code. SingleTest's copy constructor uses this so
        /// two tests never share one OutputParams instance. A null argument throws
        /// NullReferenceException.
        /// </summary>
        public OutputParams(OutputParams refParams)
        {
            this.ExpectedArg1Out = refParams.ExpectedArg1Out;
            this.ExpectedArg2Out = refParams.ExpectedArg2Out;
            this.ExpectedArg3Out = refParams.ExpectedArg3Out;
            this.ExpectedArg4Out = refParams.ExpectedArg4Out;
            this.ExpectedArg5Out = refParams.ExpectedArg5Out;
            this.ExpectedArg6Out = refParams.ExpectedArg6Out;
            this.ExpectedArg7Out = refParams.ExpectedArg7Out;
            this.ExpectedArg8Out = refParams.ExpectedArg8Out;
            this.ExpectedArg9Out = refParams.ExpectedArg9Out;
            this.ExpectedArg10Out = refParams.ExpectedArg10Out;
            this.ExpectedReturn = refParams.ExpectedReturn;
        }

        /// <summary>
        /// Remove all arguments
        /// </summary>
        public void ClearArgs()
        {
            // ExpectedReturn is deliberately left alone, so after ClearArgs a caller still
            // compares against the previously set return code.
            this.ExpectedArg1Out = String.Empty;
            this.ExpectedArg2Out = String.Empty;
            this.ExpectedArg3Out = String.Empty;
            this.ExpectedArg4Out = String.Empty;
            this.ExpectedArg5Out = String.Empty;
            this.ExpectedArg6Out = String.Empty;
            this.ExpectedArg7Out = String.Empty;
            this.ExpectedArg8Out = String.Empty;
            this.ExpectedArg9Out = String.Empty;
            this.ExpectedArg10Out = String.Empty;
        }

        /// <summary>
        /// Declared as long, so XmlSerializer parses the attribute text as an integer. Text such as
        /// "OK" makes deserialization of the whole file throw InvalidOperationException.
        /// </summary>
        [XmlAttribute(AttributeName= "EXPECTED_RETURN")]
        public long ExpectedReturn
        {
            get { return m_expectedReturn; }
            set { m_expectedReturn = value; }
        }

        /// <summary>
        /// For a generated PrintNormal call, only EXPECTED_ARG1OUT and EXPECTED_ARG2OUT are carried
        /// over from the test. The other eight remain empty there.
        /// </summary>
        [XmlAttribute(AttributeName="EXPECTED_ARG1OUT")]
        public string ExpectedArg1Out
        {
            get { return m_expectedArg1Out; }
            set { m_expectedArg1Out = value; }
        }

        [XmlAttribute(AttributeName="EXPECTED_ARG2OUT")]
        public string ExpectedArg2Out
        {
            get { return m_expectedArg2Out; }
            set { m_expectedArg2Out = value; }
        }

        [XmlAttribute(AttributeName="EXPECTED_ARG3OUT")]
        public string ExpectedArg3Out
        {
            get { return m_expectedArg3Out; }
            set { m_expectedArg3Out = value; }
        }

        [XmlAttribute(AttributeName="EXPECTED_ARG4OUT")]
        public string ExpectedArg4Out
        {
            get { return m_expectedArg4Out; }
            set { m_expectedArg4Out = value; }
        }

        [XmlAttribute(AttributeName="EXPECTED_ARG5OUT")]
        public string ExpectedArg5Out
        {
            get { return m_expectedArg5Out; }
            set { m_expectedArg5Out = value; }
        }

        [XmlAttribute(AttributeName="EXPECTED_ARG6OUT")]
        public string ExpectedArg6Out
        {
            get { return m_expectedArg6Out; }
            set { m_expectedArg6Out = value; }
        }

        [XmlAttribute(AttributeName="EXPECTED_ARG7OUT")]
        public string ExpectedArg7Out
        {
            get { return m_expectedArg7Out; }
            set { m_expectedArg7Out = value; }
        }

        [XmlAttribute(AttributeName="EXPECTED_ARG8OUT")]
        public string ExpectedArg8Out
        {
            get { return m_expectedArg8Out; }
            set { m_expectedArg8Out = value; }
        }

        [XmlAttribute(AttributeName="EXPECTED_ARG9OUT")]
        public string ExpectedArg9Out
        {
            get { return m_expectedArg9Out; }
            set { m_expectedArg9Out = value; }
        }

        [XmlAttribute(AttributeName="EXPECTED_ARG10OUT")]
        public string ExpectedArg10Out
        {
            get { return m_expectedArg10Out; }
            set { m_expectedArg10Out = value; }
        }
    }
}
