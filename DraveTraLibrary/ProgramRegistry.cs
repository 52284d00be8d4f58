using Microsoft.VisualBasic.CompilerServices;

namespace DraveTraLibrary
{
    /// <summary>A module, so that Visual Basic callers name its members as members of the
    /// namespace (DraveTraLibrary.REG_PROGRAM).</summary>
    [StandardModule]
    public static class ProgramRegistry
    {
        /// <summary>The AutoDraw tool's settings key under HKEY_CURRENT_USER; also the section of
        /// its INI files.</summary>
        public const string REG_PROGRAM = @"Software\DraveTra\PWTools\FenriTix";
    }
}
