using System;
using System.Windows.Forms;

namespace ZalreDor
{
    public static class Other_Methods
    {
        /// <summary>Shows an error with where it happened (debug builds call it).</summary>
        public static void ShowErrorMessage(Exception ex)
        {
            MessageBox.Show(ex.Message + Environment.NewLine + ex.StackTrace, ex.GetType().Name, MessageBoxButtons.OK, MessageBoxIcon.Error);
        }
    }
}
