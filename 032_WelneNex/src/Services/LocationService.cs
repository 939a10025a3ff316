/*
 * Returns the directory holding the running assembly's file, whatever the process's current
 * working directory is.
 */
using System.IO;
using System.Reflection;

namespace WelneNex.Services
{
    public static class LocationService
    {
        /// <summary>
        /// The folder of WelneNex.exe.
        /// </summary>
        public static string GetAssemblyPath()
        {
            return Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
        }
    }
}
