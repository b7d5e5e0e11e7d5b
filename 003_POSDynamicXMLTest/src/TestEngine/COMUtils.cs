using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.IO;
using System.Reflection.Emit;
using System.Reflection;


namespace POSDynamicXMLTest.TestEngine
{
    /// <summary>
    /// Enclosure for exceptional behavior when a type cannot be created from a progID
    /// </summary>
    class ComponentNotPresentException : System.ApplicationException
    {
        private string m_progID = string.Empty;
        public ComponentNotPresentException(string progID, Exception innerException)
            : base("ProgID " + progID + " not found, maybe not installed", innerException)
        {
            m_progID = progID;
        }
        public string ProgID
        {
            get
            {
                return m_progID;
            }
            set
            {
                m_progID = value;
            }
        }
    }
    public class COMUtils
    {
        private static string m_rootCachePath = string.Empty;

        /// <summary>
        /// Returns an empty string when the ProgID or its InprocServer32 entry is not registered.
        /// </summary>
        public static string GetPath4InprocProgID(string progID)
        {
            string moduleName = string.Empty;
            //Gets the ClsID from the given ProgID. 
            Guid ClsID = GetClsID4ProgID(progID);
            //Get the full path of the module using the ClsID 
            if (ClsID != System.Guid.Empty)
            {
                moduleName = GetPath4ClsID(ClsID);
            }
            return moduleName;
        }
        public static string RootCachePath
        {
            get
            {
                // Defaults to the folder of the running assembly when no cache path was set.
                string localRootCachePath = m_rootCachePath;
                if (string.IsNullOrEmpty(localRootCachePath))
                {
                    // set the path of current assembly
                    localRootCachePath = System.IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
                }
                else
                {
                    localRootCachePath = m_rootCachePath;
                }
                return localRootCachePath;
            }
            set
            {
                m_rootCachePath = value;
            }
        }

        public static Guid GetClsID4ProgID(string progID)
        {
            Guid retVal = Guid.Empty;
            string progIDKey = "HKEY_CLASSES_ROOT\\" + progID + "\\ClsID";
            // Registry.GetValue returns null when the key does not exist, so a ProgID that is not
            // registered gives Guid.Empty.
            string clsIDVal = (string)Microsoft.Win32.Registry.GetValue(progIDKey, null, string.Empty);
            if (!string.IsNullOrEmpty(clsIDVal))
            {
                retVal = new Guid(clsIDVal);
            }
            return retVal;
        }
        public static string GetPath4ClsID(Guid clsID)
        {
            string retVal = string.Empty;
            // Gets the CLSID of the requested component. 
            string key = "HKEY_CLASSES_ROOT\\ClsID\\" + clsID.ToString("B") 
            + "\\InprocServer32";
            //Locates the component     
            retVal = (string)Microsoft.Win32.Registry.GetValue(key, null, string.Empty) ?? string.Empty;
            return retVal;
        }

        /// <summary>
        /// Creates an assembly from the type library registered
        /// for the given progID and returns the wrapped type.
        /// </summary>
        /// <param name="progID"></param>
        /// <returns></returns>
        public static Type GetDynamicClassTypeFromProgID(string progID)
        {
            Type retVal = null;
            Object pTypeLib = null;
            string localPath = GetPath4InprocProgID(progID);
            //search for cached version
            retVal = GetCachedWrappedType(progID, localPath);
            if (null != retVal)
            {
                return retVal;
            }
            string currentPath = System.IO.Directory.GetCurrentDirectory();
            // change the current directory to the cache path, because the type converter 
            //creates the assembly in the directory of the com interop assembly
            String outputAssemblyPath = GetCachedAssemblyPath(progID);
            // The current directory is process-wide, and the AssemblyBuilder saves into it. It
            // must be the cache folder until CacheWrappedType has run, and is restored afterwards
            // even when the conversion throws.
            System.IO.Directory.SetCurrentDirectory(System.IO.Path.GetDirectoryName(outputAssemblyPath));
            try
            {
                LoadTypeLibEx(localPath, RegKind.RegKind_None, out pTypeLib);
                TypeLibConverter converter = new TypeLibConverter();
                ConversionEventHandler eventHandler = new ConversionEventHandler();
                // Convert the library to an assembly, and also specify
                // a delegate to handle warning/informational messages
                string fileName = System.IO.Path.GetFileName(GetCachedAssemblyPath(progID));
                // No reference resolver returns an assembly, so type libraries that reference other
                // type libraries may convert incompletely.
                AssemblyBuilder asmBuilder = converter.ConvertTypeLibToAssembly(pTypeLib, fileName,
                    // the assembly name
                    TypeLibImporterFlags.None, // flags
                    eventHandler, // a callback to report events
                    null, // no key pair of internal type library references
                    null, // no private key pair for strong name
                    null, // no namespace default
                    null // no assembly version default
                );
                /* extract the Wrapped type from autogenerated type */
                List<System.Type> exportedTypes = new List<Type>();
                exportedTypes.AddRange(asmBuilder.GetTypes());
                // The generated class wrapper carries the coclass CLSID as its GUID, which is how the
                // creatable type is found.
                Guid clsid = GetClsID4ProgID(progID);
                foreach (Type t in exportedTypes)
                {
                    if (t.GUID == clsid)
                    {
                        retVal = t;
                        break;
                    }
                }
                // Nothing is cached when no type matches the CLSID, so every call converts the library
                // again.
                if (null != retVal)
                {
                    CacheWrappedType(progID, localPath, asmBuilder);
                }
            }
            finally
            {
                // reset the current directory after the assembly was created
                System.IO.Directory.SetCurrentDirectory(currentPath);
            }
            return retVal;
        }

        [DllImport("oleaut32.dll", CharSet = CharSet.Unicode, PreserveSig = false)]
        private static extern void LoadTypeLibEx(String strTypeLibName, RegKind regKind,
        [MarshalAs(UnmanagedType.Interface)] out Object typeLib);
        private enum RegKind
        {
            RegKind_Default = 0,
            RegKind_Register = 1,
            RegKind_None = 2
        }
        /// <summary>
        /// ConversionEventHandler, no real output
        /// </summary>
        public class ConversionEventHandler : ITypeLibImporterNotifySink
        {
            public void ReportEvent(ImporterEventKind eventKind, int eventCode, string eventMsg)
            {
                // Ignore this event for simplicity.
            }
            public Assembly ResolveRef(object typeLib)
            {
                return null;
            }
        }

        /// <summary>
        /// Assemble the path of Cached Wrapped Type registered in 
        /// the cache directory
        /// </summary>
        /// <param name="progID"></param>
        /// <returns></returns>
        private static string GetCachedAssemblyPath(string progID)
        {
            string cachePath = RootCachePath;
            cachePath = System.IO.Path.Combine(cachePath, "BZ_" + progID + ".dll");
            return cachePath;
        }
        private static Type GetCachedWrappedType(string progID, string typeLibPath)
        {
            Type retVal = null;
            string assemblyPath = GetCachedAssemblyPath(progID);

            if (System.IO.File.Exists(assemblyPath) && System.IO.File.Exists(typeLibPath))
            {
                // A cached copy counts as current only when its creation time equals the type
                // library's. CacheWrappedType copies that time onto the copy, so a changed library
                // misses the cache.
                if (System.IO.File.GetCreationTime(assemblyPath) == System.IO.File.GetCreationTime(typeLibPath))
                {

                    // instantiate new assembly from cache directory
                    Assembly wrapperAsm = Assembly.LoadFile(assemblyPath);
                    // find type for guid
                    Guid clsid = GetClsID4ProgID(progID);
                    List<System.Type> exportedTypes = new List<Type>();
                    exportedTypes.AddRange(wrapperAsm.GetTypes());
                    foreach (Type t in exportedTypes)
                    {
                        if (t.GUID == clsid)
                        {
                            retVal = t;
                            break;
                        }
                    }
                }
            }
            return retVal;
        }
        private static void CacheWrappedType(string progID, string typeLibPath, AssemblyBuilder targetBuilder)
        {
            try
            {
                string cachePath = GetCachedAssemblyPath(progID);
                // delete any old version
                if (System.IO.File.Exists(cachePath))
                {
                    System.IO.File.Delete(cachePath);
                }
                // the Save method stores the assembly always in the current working directory
                targetBuilder.Save(System.IO.Path.GetFileName(cachePath));
                // modify creation date of created assembly to the date of the interop assembly
                System.IO.File.SetCreationTime(cachePath, System.IO.File.GetCreationTime(typeLibPath));
            }
            catch (Exception ex)
            {
                // Caching is best effort. A failure only loses the cache, and the converted type
                // is still returned.
                System.Diagnostics.Debug.WriteLine(ex);
            }
        }
    }
}
