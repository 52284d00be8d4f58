using System.Collections.Generic;

namespace QuaneNo
{
    /// <summary>A delimited table: its header names and its records.</summary>
    internal class CsvFile
    {
        public List<string> Headers = new List<string>();
        public List<CsvRecord> Records = new List<CsvRecord>();
    }

    /// <summary>One record of a CsvFile: its fields in the headers' order.</summary>
    internal class CsvRecord
    {
        public List<string> Fields = new List<string>();
    }
}
