/******************************************************************************
*  class:        TestEngineLogEvent
*
*  <summary>
*        This class is used to raise log events.
*  </summary>
******************************************************************************/
using System;

namespace POSDynamicXMLTest.TestEngine
{
   /// <summary>
   /// Event arguments that carry one log text line; the text can still be replaced after
   /// construction through the public setter.
   /// </summary>
   public class TestEngineLogEvent : EventArgs
   {
      #region Private Variables
      /// <summary>
      /// Reads as empty only until the constructor assigns the passed text, which is stored as
      /// given, even null.
      /// </summary>
      private string m_loggingEntry = string.Empty;
      #endregion Private Variables

      public TestEngineLogEvent(string loggingEntry)
      {
         LoggingEntry = loggingEntry;
      }

      #region Properties

      public string LoggingEntry { get { return m_loggingEntry; } set { m_loggingEntry = value; } }

      #endregion Properties
   }
}
