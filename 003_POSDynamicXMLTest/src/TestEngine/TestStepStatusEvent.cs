/******************************************************************************
*  class:        TestStepStatusEvent
*
*  <summary>
*        This class holds states of Step Execution.
*  </summary>
******************************************************************************/

using System;

namespace POSDynamicXMLTest.TestEngine
{
   /// <summary>
   /// Outcome of one executed step, from success through warning to error.
   /// </summary>
   public enum StepStatus
   {
      Succeeded,
      Warning,
      Error,
   }

   /// <summary>
   /// Event arguments reporting a finished step's outcome, its duration and a text. The setters are
   /// protected, so after construction only this class or a derived class can change them.
   /// </summary>
   public class TestStepStatusEvent : EventArgs
   {
      #region Private Variables
      private TimeSpan m_duration;
      private StepStatus m_status = POSDynamicXMLTest.TestEngine.StepStatus.Succeeded;
      private string m_description = string.Empty;
      #endregion Private Variables

      /// <summary>
      /// Fills all three properties through their protected setters without checks, so a null
      /// description or a negative duration is kept as passed.
      /// </summary>
      public TestStepStatusEvent(StepStatus state, TimeSpan duration, string description)
      {
         Status = state;
         Duration = duration;
         Description = description;
      }

      #region Properties
      public StepStatus Status { get { return m_status; } protected set { m_status = value; } }
      public string Description { get { return m_description; } protected set { m_description = value; } }
      public TimeSpan Duration { get { return m_duration; } protected set { m_duration = value; } }
      #endregion Properties
   }
}
