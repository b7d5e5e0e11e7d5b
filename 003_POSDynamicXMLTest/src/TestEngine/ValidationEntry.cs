/******************************************************************************
*  class:        ValidationEntry
*
*  <summary>
*        This class holds one validation finding.
*  </summary>
******************************************************************************/

namespace POSDynamicXMLTest.TestEngine
{
   /// <summary>
   /// Severity of one finding; a new entry starts at OK.
   /// </summary>
   public enum ValidationSeverity
   {
      OK,
      Warning,
      Error,
   }

   /// <summary>
   /// Mutable record of one finding: its severity, a hint text and the name of the file it came
   /// from. Every property has a public setter.
   /// </summary>
   public class ValidationEntry
   {
      #region Private Variables
      private ValidationSeverity m_severity = ValidationSeverity.OK;
      private string m_hintText = string.Empty;
      private string m_sourceFileName = string.Empty;
      #endregion Private Variables

      /// <summary>
      /// Leaves severity at OK and both texts empty, to be filled in later through the setters.
      /// </summary>
      public ValidationEntry() { }

      /// <summary>
      /// Stores the arguments directly in the fields without checks, so a null hint or file name
      /// stays null.
      /// </summary>
      public ValidationEntry(ValidationSeverity severity, string hintText, string sourceFileName)
      {
         m_severity = severity;
         m_hintText = hintText;
         m_sourceFileName = sourceFileName;
      }

      #region Properties

      public ValidationSeverity Severity { get { return m_severity; } set { m_severity = value; } }
      public string HintText { get { return m_hintText; } set { m_hintText = value; } }
      public string SourceFileName { get { return m_sourceFileName; } set { m_sourceFileName = value; } }

      #endregion Properties

   }
}
