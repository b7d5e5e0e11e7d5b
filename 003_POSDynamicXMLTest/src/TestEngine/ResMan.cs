using System.Collections.Generic;

namespace POSDynamicXMLTest.TestEngine {
    /// <summary>
    /// Class to manage the resource strings used by the test engine.
    /// 
    /// The strings are accessed by their key values defined in ResConsts;
    /// a missing key is never found.
    /// </summary>
    public static class ResMan {
        private static Dictionary<string, string> m_resFile = null;

        /// <summary>
        /// Add throws on a duplicate key, so two constants with the same value would make the type
        /// initializer fail.
        /// </summary>
        static ResMan() {
            m_resFile = new Dictionary<string, string>();
            m_resFile.Add(ResConsts.TE_L_TestStarted, "Test started");
            m_resFile.Add(ResConsts.TE_E_MissingTestSpexFile, "Die angegebene Datei existiert nicht oder enthält keine Tests");
            // Texts with {0}, {1} and so on are format strings, and callers must supply that many
            // arguments to string.Format.
            m_resFile.Add(ResConsts.TE_E_TestHeaderLine, "Test: {0}, Function: {1}");
            m_resFile.Add(ResConsts.TE_L_TestTerminatedSuccessfully, "Test terminated successfully");

            m_resFile.Add(ResConsts.TE_L_TestTerminatedWithErrors, "Test terminated with Errors");
            m_resFile.Add(ResConsts.TE_L_FunctionNotFound, "Function {0} cannot be executed, not found in Methods or Properties");

            m_resFile.Add(ResConsts.TE_L_PropertyNotFound, "The Property {0} is not present for this component");

            m_resFile.Add(ResConsts.TE_L_MethodEvalCallReturn_Header, " Method Result: Comment: {0}; Command: {1};");
            m_resFile.Add(ResConsts.TE_L_InstanceDescription, "Instance: {0};");

            m_resFile.Add(ResConsts.TE_L_MethodEvalCallReturn_ReturnDifferent_IncludeErrorString, "Return value not ok: Expected: {0} <=> Received: {1}, Reason: {2};");
            m_resFile.Add(ResConsts.TE_L_MethodEvalCallReturn_ReturnDifferent, "Return value: Expected: {0}, Received: {1};");
            m_resFile.Add(ResConsts.TE_L_MethodEvalCallReturn_NoOutParamsDifferent, "number of scripted out parameters is higher then the number of out parameters supported by this method. Method: {0}, {1}");
            m_resFile.Add(ResConsts.TE_L_MethodEvalCallReturn_OutParamsDifferent, "out parameter #{0} not ok: Expected: {1} <=> Received {2};");
}

        /// <summary>
        /// Method to get the resource string by its kex
        /// </summary>
        /// <param name="key">value of accessing key</param>
        /// <returns>string based on accessing key</returns>
        public static string GetString(string key) {
            // The indexer throws KeyNotFoundException for an unknown key instead of returning
            // null.
            return m_resFile[key];
        }
    }
}
