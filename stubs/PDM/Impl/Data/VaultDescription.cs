// Stand-in data of EPDM.Interop.epdm: one vault of the description file. The file is plain text,
// one item a line, its level given by leading tabs; empty lines and lines starting with # are
// skipped:
//   vault name[<TAB>user,user...]      (the users who may log in; none listed: everyone)
//   <TAB>workflow name
//   <TAB><TAB>ID<TAB>transition name<TAB>from state<TAB>to state   (an empty state: none)
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace EPDM.Interop.epdm.Impl.Data
{
    public class VaultDescription
    {
        public string Name { get; set; }
        public List<string> Users { get; } = new List<string>();
        public List<EdmWorkflow> Workflows { get; } = new List<EdmWorkflow>();

        public static List<VaultDescription> Read(string path)
        {
            var vaults = new List<VaultDescription>();
            foreach (string line in File.ReadAllLines(path))
            {
                if (line.Trim().Length == 0 || line.TrimStart().StartsWith("#"))
                    continue;
                int level = line.Length - line.TrimStart('\t').Length;
                string[] fields = line.Substring(level).Split('\t');
                if (level == 0)
                {
                    var vault = new VaultDescription { Name = fields[0] };
                    if (fields.Length > 1)
                        vault.Users.AddRange(fields[1].Split(',').Select(u => u.Trim()).Where(u => u.Length > 0));
                    vaults.Add(vault);
                }
                else if (level == 1)
                    vaults.Last().Workflows.Add(new EdmWorkflow { Name = fields[0] });
                else
                    vaults.Last().Workflows.Last().Transitions.Add(new EdmTransition
                    {
                        ID = Convert.ToInt32(fields[0]),
                        Name = fields[1],
                        FromState = State(fields, 2),
                        ToState = State(fields, 3)
                    });
            }
            return vaults;
        }

        private static IEdmState5 State(string[] fields, int index)
        {
            return fields.Length > index && fields[index].Length > 0 ? new EdmState(fields[index]) : null;
        }
    }
}
