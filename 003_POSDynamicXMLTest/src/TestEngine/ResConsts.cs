/*
 * Holds the keys that ResMan uses to look up its message texts, and each field's value is the same
 * text as its own name. ResMan builds its table from these values in its static constructor. The
 * fields are mutable statics, so reassigning one after that table exists would make the matching
 * GetString call throw KeyNotFoundException.
 */
namespace POSDynamicXMLTest.TestEngine {
    /// <summary>
    /// Contains constant definitions for strings in the resource file
    /// </summary>
    public static class ResConsts{
        public static string TE_L_TestStarted = "TE_L_TestStarted";
        public static string TE_E_MissingTestSpexFile = "TE_E_MissingTestSpexFile";
        /// <summary>
        /// Its ResMan text has two placeholders, filled with the test and then the function.
        /// </summary>
        public static string TE_E_TestHeaderLine = "TE_E_TestHeaderLine";
        public static string TE_L_TestTerminatedSuccessfully = "TE_L_TestTerminatedSuccessfully";

        public static string TE_L_TestTerminatedWithErrors = "TE_L_TestTerminatedWithErrors";
        public static string TE_L_FunctionNotFound = "TE_L_FunctionNotFound";

        public static string TE_L_PropertyNotFound = "TE_L_PropertyNotFound";

        public static string TE_L_MethodEvalCallReturn_Header = "TE_L_MethodEvalCallReturn_Header";
        public static string TE_L_InstanceDescription = "TE_L_InstanceDescription";

        /// <summary>
        /// Its ResMan text takes the expected value, the received value and the reason, in that
        /// order.
        /// </summary>
        public static string TE_L_MethodEvalCallReturn_ReturnDifferent_IncludeErrorString = "TE_L_MethodEvalCallReturn_ReturnDifferent_IncludeErrorString";
        public static string TE_L_MethodEvalCallReturn_ReturnDifferent = "TE_L_MethodEvalCallReturn_ReturnDifferent";
        public static string TE_L_MethodEvalCallReturn_NoOutParamsDifferent = "TE_L_MethodEvalCallReturn_NoOutParamsDifferent";
        public static string TE_L_MethodEvalCallReturn_OutParamsDifferent = "TE_L_MethodEvalCallReturn_OutParamsDifferent";
    }
}
