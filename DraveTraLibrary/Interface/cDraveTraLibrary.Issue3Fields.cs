// TEMPORARY, branch issue4 only: stands for the fields that issue3's cDraveTraLibrary.cs declares,
// so that cDraveTraLibrary.Part2.cs compiles here. The lead drops this file at the merge.
using IniParser.Model;

namespace DraveTraLibrary.Interface
{
    public partial class cDraveTraLibrary
    {
        private IniData iniData;
        private readonly string productName;
    }
}
