/*
 * Fixed file names used by the program, including the executable that GetNdWMUpdateVersion probes.
 */
using System;

namespace Feedback
{
    sealed class FeadbackConst
    {
        public const string ExceptionFileName = "Exception.dat";
        public const string DiagnosticName = "diagnostic.dat";
        public const string iPhonePCSuite = "iPhone PC Suite.exe";
        public const string wmPCSuite = "panda pc suite.exe";

 
    }
}
