using System;

namespace TORTEZA.FileSystemItems
{
    /// <summary>
    /// Command objects class that contains command objects to pass along in environment
    /// </summary>
    public class CommandObjects
    {
        /// <summary>
        /// Environment variable value
        /// </summary>
        public const string EnvironmentVarName = "Command Line Argument";
    }
}
