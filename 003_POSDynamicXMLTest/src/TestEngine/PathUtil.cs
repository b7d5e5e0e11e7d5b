using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.IO;

namespace POSDynamicXMLTest.TestEngine {
    public class PathUtil {
        /// <summary>
        /// Creates a relative path from one file or folder to another.
        /// </summary>
        /// <param name="fromDirectory">Contains the directory that defines the start of the relative path.</param>
        /// <param name="toPath">Contains the path that defines the endpoint of the relative path.</param>
        /// <returns>The relative path from the start directory to the end path.</returns>
        /// <exception cref="ArgumentNullException"></exception>
        public static string RelativePathTo(string fromDirectory, string toPath) {
            // An empty string is rejected in the same way as null.
            if (string.IsNullOrEmpty(fromDirectory))
                throw new ArgumentNullException("fromDirectory");

            if (string.IsNullOrEmpty(toPath))
                throw new ArgumentNullException("toPath");

            // The root check runs only when both paths are rooted; otherwise the element compare
            // below decides.
            bool isRooted = 
                (
                    (
                        Path.IsPathRooted(fromDirectory)
                    )
                    &&
                    (
                        Path.IsPathRooted(toPath)
                    )
                );

            if (isRooted) {
                // Roots are compared ignoring case, so "C:\" and "c:\" count as the same drive.
                bool isDifferentRoot = 
                (
                    0 != string.Compare(
                        Path.GetPathRoot(fromDirectory),
                        Path.GetPathRoot(toPath),
                        true
                    )
                );

              if (isDifferentRoot)
                  return toPath;
            }

            StringCollection relativePath = new StringCollection();
            // Only DirectorySeparatorChar is used for splitting, so an alternate separator stays
            // inside one element.
            string[] fromDirectories = fromDirectory.Split(Path.DirectorySeparatorChar);
            string[] toDirectories = toPath.Split(Path.DirectorySeparatorChar);
            int length = Math.Min(fromDirectories.Length, toDirectories.Length);

            int lastCommonRoot = -1;
		
            //find common root
            for (int x = 0; x < length; x++) {
                // Elements are compared ignoring case. For example "C:\a\b" and "c:\A\d" share
                // elements 0 and 1, so lastCommonRoot is 1.
                if (0 != string.Compare(fromDirectories[x], toDirectories[x], true)) {
                    break;
                }
                lastCommonRoot = x;
            }

            // With no common first element there is no relative form, so toPath is returned as it
            // is.
            if (lastCommonRoot==-1)
                return toPath;
                
            //add relative folders in from path
            for (int x = lastCommonRoot + 1; x < fromDirectories.Length; x++) {
                // Empty elements, such as the one after a trailing separator, do not add "..". For
                // example "C:\a\b\" to "C:\a\d\f.txt" gives "..\d\f.txt".
                if (fromDirectories[x].Length > 0) {
                    relativePath.Add("..");
                }
            }
		
            //add to folders to path
            for (int x = lastCommonRoot + 1; x < toDirectories.Length; x++) {
                relativePath.Add(toDirectories[x]);
            }

            //create relative path
            string[] relativeParts = new string[relativePath.Count];
            relativePath.CopyTo(relativeParts, 0);
            string newPath = string.Join(Path.DirectorySeparatorChar.ToString(), relativeParts);

            return newPath;
        }
    }
}
