/*
 * Looks up translations for the source text in the first row of the custom-notes grid and writes
 * each language's translation into the row whose first cell names that language. The other handler
 * fills placeholder markers in every row through a dialog. Dispose releases the form's components.
 * Both handlers read the source text from column 1 of row 0 and write results back into column 1.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using DraveTra.QuaviRen.Kernel;

namespace DraveTra.QuaviRen
{
    public partial class LayerCustomNotes : System.Windows.Forms.Form
	{
        /// <summary>
        /// Sends one ElementData built from row 0's text to Translate.GetTranslatedText2, which
        /// fills its Translations and Placeholders. When moreThanOne is true and several matches
        /// exist, the user picks one in FormSelectMatch. If that dialog is not confirmed with OK,
        /// the first translation is kept.
        /// </summary>
        private void findTranslations(bool moreThanOne = false)
        {
            label1.Text = "Max Translations";
            // An empty source text stops the lookup, and the label keeps "Max Translations".
            if (dgvCustomNotes.Rows[0].Cells[1].Value.ToString() == "") return;
            List<Translate.ElementData> EData = new List<Translate.ElementData>();
            // The list holds a single element, so EData[0] is the only entry read below.
            EData.Add(new Translate.ElementData(new object[1],-1, dgvCustomNotes.Rows[0].Cells[1].Value.ToString()));
            Translate.GetTranslatedText2(quaviRen, EData,true);
            
            // This branch runs when the lookup returned placeholder values. The marker from
            // StringStore.Get(10072) inside a translation is then replaced with those values.
            if (EData[0].Placeholders.Count > 0)
            {
                // The label shows how many translations were found.
                label1.Text = EData[0].Translations.Count + "";
                var myTranslation = EData[0].Translations[0];
                if (EData[0].Translations.Count > 1 & moreThanOne)
                {
                    FormSelectMatch fsm = new FormSelectMatch(EData[0].Translations);
                    if (fsm.ShowDialog() == DialogResult.OK)
                    {
                        myTranslation = EData[0].Translations[fsm.selectedRowIndex];
                    }
                }
                // Each grid row is matched against the language list. Index j in the chosen
                // translation lines up with quaviRen.ODBC.Languages[j].
                for (int i = 0; i < dgvCustomNotes.Rows.Count; i++)
                {
                    DataGridViewRow dgvr = dgvCustomNotes.Rows[i];
                    for (int j = 0; j < myTranslation.Count; j++)
                    {

                        // A row matches when its language cell equals the language name either as
                        // written or with a leading "~". The break ends the search at the first
                        // match for that row.
                        if (dgvr.Cells[0].Value.ToString() == quaviRen.ODBC.Languages[j].ToString()
                            ||
                            "~" + dgvr.Cells[0].Value.ToString() == quaviRen.ODBC.Languages[j].ToString())
                        {
                                string toInsert = cQuaviRen.CnvrtString(myTranslation[j]);
                                if (toInsert.Contains(StringStore.Get(10072)))
                                {
                                    if (EData[0].Placeholders.Count > 0)
                                    {
                                        for (int cc = 0; cc < EData[0].Placeholders.Count(); cc++)
                                        {
                                            toInsert = toInsert.Replace(StringStore.Get(10072), EData[0].Placeholders[cc].ToString());
                                        }
                                    }
                                }
                                // Only for the ODBC and SQLite database types, the tokens ^1 and
                                // ^2 are replaced with Translate.Replacement values, padded with a
                                // space on each side.
                                if (quaviRen.getoptions.sDatabaseType == "ODBC" || quaviRen.getoptions.sDatabaseType == "SQLite")
                                {
                                    toInsert = toInsert.Replace("^1", " " + Translate.Replacement(1) + " ");
                                    toInsert = toInsert.Replace("^2", " " + Translate.Replacement(2) + " ");
                                }
                                // Row 0 holds the source text, so an empty translation never
                                // clears it. Every other matched row is overwritten, even with "".
                                if (dgvr.Index == 0) { if (toInsert != "") dgvr.Cells[1].Value = toInsert; }
                                else { dgvr.Cells[1].Value = toInsert; }
                            break;
                        }
                    }
                }
                
            }
            else if (EData[0].Translations.Count > 0)
            {
                label1.Text = EData[0].Translations.Count + "";
                // Without placeholders the starting translation comes from TranslationsRow[0].
                // Matching and writing otherwise follow the branch above, with no marker
                // substitution.
                var myTranslation = EData[0].TranslationsRow[0];
                if (EData[0].Translations.Count > 1 & moreThanOne)
                {
                    FormSelectMatch fsm = new FormSelectMatch(EData[0].Translations);
                    if (fsm.ShowDialog() == DialogResult.OK)
                    {
                        myTranslation = EData[0].Translations[fsm.selectedRowIndex];
                    }
                }
                for (int i = 0; i < dgvCustomNotes.Rows.Count; i++)
                {
                    DataGridViewRow dgvr = dgvCustomNotes.Rows[i];
                    for (int j = 0; j < myTranslation.Count; j++)
                    {

                        if (dgvr.Cells[0].Value.ToString() == quaviRen.ODBC.Languages[j].ToString()
                            ||
                            "~" + dgvr.Cells[0].Value.ToString() == quaviRen.ODBC.Languages[j].ToString())
                        {
                            string toInsert = cQuaviRen.CnvrtString(myTranslation[j]);
                            if (quaviRen.getoptions.sDatabaseType == "ODBC" || quaviRen.getoptions.sDatabaseType == "SQLite")
                            {
                                toInsert = toInsert.Replace("^1", " " + Translate.Replacement(1) + " ");
                                toInsert = toInsert.Replace("^2", " " + Translate.Replacement(2) + " ");
                            }
                            if (dgvr.Index == 0) { if (toInsert != "") dgvr.Cells[1].Value = toInsert; }
                            else { dgvr.Cells[1].Value = toInsert; }
                            break;
                        }
                    }
                }
            }

        }
		/// <summary>
		/// Converts row 0's text with cODBC.ConvertText2Query and counts the placeholder markers in
		/// it. If there is at least one, FormFillPlaceholder collects values and every row's text
		/// is refilled with them. Otherwise a missing-placeholder message is shown.
		/// </summary>
		private void LayerCustomNotes_resetBtn(object sender, System.EventArgs e)
		{
            string queryText = cODBC.ConvertText2Query(dgvCustomNotes.Rows[0].Cells[1].Value.ToString(), quaviRen);
            string[] splitter = queryText.Split(new string[] { StringStore.Get(10072) }, StringSplitOptions.None);

            if (splitter.Length > 1 && Regex.Matches(queryText, StringStore.Get(10072)).Count > 0)
            {
                string[] placeholders = null;
                FormFillPlaceholder fillPlaceholder = new FormFillPlaceholder(Regex.Matches(queryText, StringStore.Get(10072)).Count, queryText);
                fillPlaceholder.ShowDialog();
                // The values are read after the dialog closes, whatever the dialog returned.
                placeholders = fillPlaceholder.placeholders;

                foreach (DataGridViewRow dr in dgvCustomNotes.Rows)
                {
                    // Every row's text, source included, passes through GetFilledPlaceholderText
                    // with the same values.
                    dr.Cells[1].Value = FormFillPlaceholder.GetFilledPlaceholderText(placeholders, dr.Cells[1].Value.ToString());
                }
            }
            else
            {
                MessageBox.Show(Properties.Resources.LayerCustomNotes_MissingPlaceholder);
            }
		}

        #region Dispose
        protected override void Dispose(bool disposing)
        {
            // Designer-owned components are released only on an explicit dispose, and the base
            // form is disposed in every case.
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        #endregion
    }
}
