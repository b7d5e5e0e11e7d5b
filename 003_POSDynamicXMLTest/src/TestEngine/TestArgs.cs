/*
 * Declares event-kind flags, a three-way comparison choice and the states of the test engine.
 */
namespace POSDynamicXMLTest.TestEngine
{
   [System.Flags]
   public enum EEventType
   {
      None = 0,
      OutputComplete = (1 << 0),
      StatusUpdate = (1 << 1),
      ErrorEvent = (1 << 2),
      DirectIOEvent = (1 << 3),
      DataEvent = (1 << 4),
      /// <summary>
      /// (1 &lt;&lt; 5) - 1 = 31, which sets all five event flags above at once.
      /// </summary>
      All = (1 << 5) - 1
   }

   public enum CompareOperator
   {
      Equal = 0,
      Larger = 1,
      Smaller = 2
   }

   public enum EngingeStatus
   {
      Initial,
      Running,
      CompletedWithErrors,
      CompletedSuccessfully,
   }
}
