using System.Collections.Generic;
using System.ComponentModel;
using System.Xml.Serialization;
using POSDynamicXMLTest.TestEngine;

namespace POSDynamicXMLTest.Serialization
{
    /// <summary>
    /// Root of a test specification: the ProgID of the tested control and its TEST elements, run in
    /// file order.
    /// </summary>
    [XmlRoot(ElementName = "TESTSEQUENCE")]
    public class TestSequence
    {
        private string m_progID = string.Empty;

        /// <summary>
        /// BindingList so the grid of frmEditSpex sees inserts and removals.
        /// </summary>
        private BindingList<SingleTest> m_testStepList = null;

        [XmlAttribute(AttributeName = "PROGID")]
        public string ProgID
        {
            get { return m_progID; }
            set { m_progID = value; }
        }

        [XmlElement("TEST")]
        public BindingList<SingleTest> TestStepList
        {
            get
            {
                if (null == m_testStepList)
                {
                    m_testStepList = new BindingList<SingleTest>();
                }
                return m_testStepList;
            }
            set { m_testStepList = value; }
        }

        /// <summary>
        /// Findings of the whole specification: a missing ProgID, then those of every test.
        /// </summary>
        public List<ValidationEntry> ValidateSpex()
        {
            List<ValidationEntry> result = new List<ValidationEntry>();
            if (string.IsNullOrEmpty(this.ProgID))
            {
                result.Add(new ValidationEntry(ValidationSeverity.Error, "No ProgID specified", string.Empty));
            }
            foreach (SingleTest test in this.TestStepList)
            {
                result.AddRange(test.ValidateSpex());
            }
            return result;
        }

        public void Persist(string fileAndPath)
        {
            XmlFile.Write(this, fileAndPath);
        }
    }
}
