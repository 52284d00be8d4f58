/*
 * Checks that each of the four rule dialogs, built for a Config property with true as its third
 * argument, keeps that value in its own wildcard field, whose name differs in every dialog.
 */
using System;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

namespace QuaneNo.Tests
{
    public class DialogTests
    {
        private static bool Flag(Form dialog, string field)
        {
            // Both visibilities are searched because the field names and their access differ
            // between dialogs; a missing field makes GetField return null and the call throw.
            return (bool)dialog.GetType().GetField(field, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public).GetValue(dialog);
        }

        /// <summary>The rule dialogs take the configuration wildcard switch from its own argument.</summary>
        [Fact]
        public void RuleDialogsKeepTheConfigurationWildcardFlag()
        {
            PropertyControl.PropertyType_e config = PropertyControl.PropertyType_e.Config;
            using (Form add = new AddAddEntry(config, false, true, false))
                Assert.True(Flag(add, "dActivateWildcardsInConfigName"));
            using (Form delete = new AddDeleteEntry(config, false, true, false))
                Assert.True(Flag(delete, "ActivateWildcardsInConfigName"));
            using (Form merge = new AddMergeEntry(config, false, true, false))
                Assert.True(Flag(merge, "mbActivateWildcardsInConfigName"));
            using (Form rename = new AddRenameEntry(config, false, true, false))
                Assert.True(Flag(rename, "_ActivateWildcardsInConfigName"));
        }
    }
}
