/*
 * Turns the rows of the custom-notes grid into notes on linked layers. Each row's key (column 0)
 * is matched against the layer-link entries copied from the ODBC list, and each entry names the
 * layer the note belongs on. When blockNotes already holds entries, the text of matching notes
 * inside the existing sketch block definition is rewritten, or a loose note is inserted if none
 * matches, and the block is then committed. Otherwise new notes are inserted, placed relative to
 * the source note, selected and turned into a new sketch block. Both paths switch to the main
 * layer, delete the source note if one was given, redraw, rebuild unless view-only, and close the
 * form.
 */
using DraveTra.QuaviRen.Kernel;
using DraveTra.QuaviRen.Properties;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;
using System;
using System.Collections;
using System.Data;
using System.Reflection;
using System.Windows.Forms;

namespace DraveTra.QuaviRen
{
  public partial class LayerCustomNotes : Form
  {
    /// <summary>
    /// Does nothing beyond an error message unless the first grid row has text, because rows with
    /// empty text may borrow that first text.
    /// </summary>
    private void InsertCustomNotes()
    {
      DataTable dataSource = (DataTable) this.dgvCustomNotes.DataSource;
      if (cQuaviRen.CnvrtString(dataSource.Rows[0].ItemArray[1]) == "")
      {
        MessageBox.Show(Resources.LayerCustomNotes_Error1 + "<" + cQuaviRen.CnvrtString(dataSource.Rows[0].ItemArray[0]) + ">");
      }
      else
      {
        // Collects every note created or updated, so the no-block path can select them all for
        // MakeSketchBlockFromSelected.
        ArrayList insertedNotes = new ArrayList();
        Note note1 = null;
        Annotation annotation;
        // Each layer-link entry is read as: [0] the key compared with grid column 0, [1] a layer
        // name, [2] a flag where "0" marks the block note whose text format is copied.
        ArrayList layerLinks = new ArrayList();
        for (int index = 0; index < this.quaviRen.ODBC.ArrLNG_LayerLink.Count; ++index)
        {
          object[] objArray = (object[]) this.quaviRen.ODBC.ArrLNG_LayerLink[index];
          layerLinks.Add(objArray);
        }
        double[] pos = new double[3];
        double[] attachPos = new double[3];
        double[] notePosition = new double[3];
        if (this.sourceNote != null)
        {
          Annotation noteAnnotation = this.sourceNote.GetAnnotation();
          dynamic position = noteAnnotation.GetPosition();
          // Both positions default to the source note's annotation position. An attached note with
          // leader points overrides them below.
          attachPos = position;
          notePosition = position;
          Annotation leaderAnnotation = this.sourceNote.GetAnnotation();
          if (this.sourceNote.IsAttached() && leaderAnnotation != null)
          {
            dynamic leaderPoints = leaderAnnotation.GetLeaderPointsAtIndex(0);
            if (leaderPoints != null)
            {
              dynamic extent = this.sourceNote.GetExtent();
              pos = new double[3];
              pos[0] = 0.0;
              // Upper minus lower y of the note's extent gives its vertical size.
              pos[1] = extent[4] - extent[1];
              pos[2] = 0.0;
              pos = this.ScaleNotePosition(pos);
              int count = ((double[]) leaderPoints).Length;
              notePosition = new double[3];
              // Reads the last x,y triple of the flat leader array. For two points (6 values),
              // count is 6, so indices 3 and 4 are used.
              notePosition[0] = leaderPoints[count - 3];
              notePosition[1] = leaderPoints[count - 2];
              notePosition[2] = 0.0;
              attachPos = new double[3];
              // The block instance is later moved to this point, which is the first leader point
              // shifted by fixed offsets.
              attachPos[0] = leaderPoints[0] + 0.000215;
              attachPos[1] = leaderPoints[1] + 0.00035;
              attachPos[2] = 0.0;
            }
            else
              notePosition = this.sourceNote.GetAttachPos();
          }
        }
        // A non-empty blockNotes means an existing block is being edited rather than a new one
        // built.
        if (this.blockNotes.Count > 0)
        {
          for (int index3 = 0; index3 < ((DataTable) this.dgvCustomNotes.DataSource).Rows.Count; ++index3)
          {
            DataRow row = ((DataTable) this.dgvCustomNotes.DataSource).Rows[index3];
            for (int index4 = 0; index4 < layerLinks.Count; ++index4)
            {
              object[] link = (object[]) layerLinks[index4];
              if (link[0].ToString() == cQuaviRen.CnvrtString(row.ItemArray[0]))
              {
                string text;
                // With skip-empty checked, a row with no text produces no note even if
                // use-first-text is also checked.
                if (this.chkSkipEmpty.Checked && cQuaviRen.CnvrtString(row.ItemArray[1]) == "")
                {
                  text = "";
                }
                else
                {
                  // An empty row text takes the first row's text when use-first-text is checked.
                  // If neither box is checked, text stays empty and the row is skipped.
                  text = this.chkUseFirstText.Checked && cQuaviRen.CnvrtString(row.ItemArray[1]) == "" ? cQuaviRen.CnvrtString(((DataTable) this.dgvCustomNotes.DataSource).Rows[0].ItemArray[1]) : cQuaviRen.CnvrtString(row.ItemArray[1]);
                  if (text != "")
                  {
                    // blockNotes is rebuilt from the block definition for every matching row, so
                    // entries from earlier rows never carry over.
                    note1 = null;
                    this.blockNotes.Clear();
                    SketchBlockDefinition definition = this.blockInstance.Definition;
                    this.insertionPoint = definition.InsertionPoint;
                    foreach (Note note2 in (object[]) definition.GetNotes())
                    {
                      Annotation layerAnnotation = note2.GetAnnotation();
                      for (int index5 = 0; index5 < layerLinks.Count; ++index5)
                      {
                        object[] objArray2 = (object[]) layerLinks[index5];
                        // Layers are compared case-insensitively. The break stops at the first
                        // matching link, so each block note is added once.
                        if (layerAnnotation.Layer.ToLower() == objArray2[1].ToString().ToLower())
                        {
                          // If several block notes have the "0" flag, the last one scanned sets
                          // the text format and the checkbox.
                          if (objArray2[2].ToString() == "0")
                          {
                            this.noteTextFormat = (TextFormat) layerAnnotation.GetTextFormat(0);
                            this.chkUseDocTextFormat.Checked = layerAnnotation.GetUseDocTextFormat(0);
                          }
                          note2.TagName = "";
                          // Every entry is tagged with the current row's key, so the match below
                          // effectively turns on the layer alone.
                          this.blockNotes.Add(new object[3]
                          {
                            link[0].ToString(),
                            layerAnnotation.Layer,
                            note2
                          });
                          break;
                        }
                      }
                    }
                    foreach (object[] objArray3 in this.blockNotes)
                    {
                      // If more than one entry matches, the last one is used.
                      if (link[0].ToString() == objArray3[0].ToString() && link[1].ToString() == objArray3[1].ToString())
                        note1 = (Note) objArray3[2];
                    }
                    if (note1 != null)
                    {
                      // The note is passed by ref and may be replaced, hence the null check that
                      // follows.
                      global::QuaviRen.NoteTextHelper.SetLinkedText(ref note1, text);
                      if (note1 != null)
                      {
                        annotation = (Annotation) note1.GetAnnotation();
                        // With a custom format set, the checkbox picks between document and custom
                        // format. Without one, the document format is always passed.
                        if (this.customTextFormat != null)
                          annotation.SetTextFormat(0, this.chkUseDocTextFormat.Checked, this.chkUseDocTextFormat.Checked ? this.docTextFormat : this.customTextFormat);
                        else
                          annotation.SetTextFormat(0, this.chkUseDocTextFormat.Checked, this.docTextFormat);
                        insertedNotes.Add(note1);
                      }
                    }
                    else
                    {
                      // No block note sits on the link's layer, so a new note is inserted in the
                      // model and given that layer.
                      note1 = (Note) this.quaviRen.SwModel.InsertNote(text);
                      if (note1 != null)
                      {
                        global::QuaviRen.NoteTextHelper.SetLinkedText(ref note1, text);
                        annotation = (Annotation) note1.GetAnnotation();
                        annotation.Layer = link[1].ToString();
                        if (this.customTextFormat != null)
                          annotation.SetTextFormat(0, this.chkUseDocTextFormat.Checked, this.chkUseDocTextFormat.Checked ? this.docTextFormat : this.customTextFormat);
                        else
                          annotation.SetTextFormat(0, this.chkUseDocTextFormat.Checked, this.docTextFormat);
                        if (this.leaderEntity != null)
                        {
                          dynamic arrayData = this.blockInstance.InstancePosition.ArrayData;
                          // Calls a method named by a looked-up string on the annotation through
                          // reflection, passing values from the block instance's position.
                          bool positioned = (bool) ((object)annotation).GetType().InvokeMember(fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(31814), BindingFlags.InvokeMethod, null, annotation, new object[3]
                          {
                            arrayData[0],
                            arrayData[0],
                            arrayData[0]
                          });
                        }
                        insertedNotes.Add(note1);
                      }
                    }
                  }
                }
              }
            }
          }
          // Entering block editing and ending it with true applies the rewritten notes to the
          // block definition.
          SketchManager sketchManager = ((ModelDoc2) this.quaviRen.SwApp.ActiveDoc).SketchManager;
          sketchManager.EditSketchBlock();
          sketchManager.EndEditSketchBlock(true);
          this.quaviRen.SwModel.ClearSelection2(true);
          // The counter is 1-based and stops at the main layer's entry. If the main layer is
          // third, it ends at 3; if it is absent, it ends at the entry count.
          int mainLayerPosition = 0;
          for (int index6 = 0; index6 < layerLinks.Count; ++index6)
          {
            ++mainLayerPosition;
            object[] objArray = (object[]) layerLinks[index6];
            if (objArray[1].ToString() == this.quaviRen.getoptions.sLocalMainLayer)
              break;
          }
          this.quaviRen.CurrentLinkLayer = mainLayerPosition;
          this.quaviRen.ToggleLayers(mainLayerPosition, layerLinks);
          SketchBlockDefinition definition1 = this.blockInstance.Definition;
          Feature feature = definition1.GetFeature();
          // The prefix is added only if it is missing, so repeated edits don't stack it.
          if (!feature.Name.StartsWith(fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(31842)))
            feature.Name = fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(31842) + feature.Name;
        }
        else
        {
          for (int index7 = 0; index7 < ((DataTable) this.dgvCustomNotes.DataSource).Rows.Count; ++index7)
          {
            DataRow row = ((DataTable) this.dgvCustomNotes.DataSource).Rows[index7];
            for (int index8 = 0; index8 < layerLinks.Count; ++index8)
            {
              object[] link = (object[]) layerLinks[index8];
              if (link[0].ToString() == cQuaviRen.CnvrtString(row.ItemArray[0]))
              {
                string text;
                if (this.chkSkipEmpty.Checked && cQuaviRen.CnvrtString(row.ItemArray[1]) == "")
                {
                  text = "";
                }
                else
                {
                  text = this.chkUseFirstText.Checked && cQuaviRen.CnvrtString(row.ItemArray[1]) == "" ? cQuaviRen.CnvrtString(((DataTable) this.dgvCustomNotes.DataSource).Rows[0].ItemArray[1]) : cQuaviRen.CnvrtString(row.ItemArray[1]);
                  if (text != "")
                  {
                    // In this path every row with text gets a brand-new note on its link's layer.
                    note1 = (Note) this.quaviRen.SwModel.InsertNote(text);
                    if (note1 != null)
                    {
                      global::QuaviRen.NoteTextHelper.SetLinkedText(ref note1, text);
                      annotation = (Annotation) note1.GetAnnotation();
                      annotation.Layer = link[1].ToString();
                      if (this.customTextFormat != null)
                        annotation.SetTextFormat(0, this.chkUseDocTextFormat.Checked, this.chkUseDocTextFormat.Checked ? this.docTextFormat : this.customTextFormat);
                      else
                        annotation.SetTextFormat(0, this.chkUseDocTextFormat.Checked, this.docTextFormat);
                      // An attached source puts the note slightly right of the leader end and
                      // raised by its own height. An unattached source uses its position directly,
                      // and with no source the note goes to the origin.
                      if (this.sourceNote != null)
                      {
                        if (this.sourceNote.IsAttached())
                        {
                          dynamic extent = note1.GetExtent();
                          ((object)annotation).GetType().InvokeMember(fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(31892), BindingFlags.InvokeMethod, null, annotation, new object[3]
                          {
                            notePosition[0] + 5E-05,
                            notePosition[1] + (extent[4] - extent[1]),
                            notePosition[2]
                          });
                        }
                        else
                          annotation.SetPosition(notePosition[0], notePosition[1], notePosition[2]);
                      }
                      else
                        annotation.SetPosition(0.0, 0.0, 0.0);
                      insertedNotes.Add(note1);
                    }
                  }
                }
              }
            }
          }
          // Selection is cleared so that only the notes selected below end up in the new block.
          this.quaviRen.SwModel.ClearSelection2(true);
          int num = 0;
          for (int index9 = 0; index9 < layerLinks.Count; ++index9)
          {
            ++num;
            object[] objArray = (object[]) layerLinks[index9];
            if (objArray[1].ToString() == this.quaviRen.getoptions.sLocalMainLayer)
              break;
          }
          this.quaviRen.CurrentLinkLayer = num;
          this.quaviRen.ToggleLayers(num, layerLinks);
          foreach (Note note2 in insertedNotes)
          {
            annotation = (Annotation) note2.GetAnnotation();
            // Passing true appends, so all inserted notes are selected together.
            annotation.Select2(true, -1);
          }
          MathUtility mathUtility = (MathUtility) this.quaviRen.SwApp.GetMathUtility();
          // Notes are added straight to the database while the block is built; this is switched
          // back off near the end.
          this.quaviRen.SwModel.SketchManager.AddToDB = true;
          // The block's insertion point is the scaled note position computed above.
          double[] Pos = this.ScaleNotePosition(notePosition);
          SketchBlockDefinition blockFromSelected = this.quaviRen.SwModel.SketchManager.MakeSketchBlockFromSelected((MathPoint) mathUtility.CreatePoint(Pos));
          if (blockFromSelected != null)
          {
            // A block just made from the selection is read as having its instance at index 0.
            this.blockInstance = blockFromSelected.GetInstances()[0];
            if (this.sourceNote != null)
            {
              Annotation selectedAnnotation = this.sourceNote.GetAnnotation();
              int leaderStyle = selectedAnnotation.GetLeaderStyle();
              int arrowHeadStyleAtIndex = selectedAnnotation.GetArrowHeadStyleAtIndex(0);
              if (this.blockInstance != null)
              {
                // Scale is set to 1, and a leader using the source's arrow head style is added
                // only when the source note was attached.
                this.blockInstance.Scale2 = 1.0;
                if (this.sourceNote.IsAttached())
                  this.blockInstance.SetLeader(1, arrowHeadStyleAtIndex);
                this.blockInstance.InstancePosition = (MathPoint) mathUtility.CreatePoint(this.ScaleNotePosition(attachPos));
              }
            }
            // Exposes the new instance to the form's caller.
            if (this.blockInstance != null)
              this.ReturnValue = this.blockInstance;
            Feature feature = blockFromSelected.GetFeature();
            // A newly made block's feature is always prefixed.
            feature.Name = fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(31842) + feature.Name;
          }
        }
        // The source note is replaced by the new notes. Select2 with false replaces the selection,
        // so EditDelete removes only that note.
        if (this.sourceNote != null)
        {
          annotation = (Annotation) this.sourceNote.GetAnnotation();
          annotation.Select2(false, -1);
          this.quaviRen.SwModel.EditDelete();
        }
        this.quaviRen.SwModel.GraphicsRedraw2();
        // View-only documents are redrawn but not rebuilt.
        if (!this.quaviRen.SwModel.IsOpenedViewOnly())
          this.quaviRen.SwModel.EditRebuild3();
        // Adding straight to the database was turned on only for making the block.
        this.quaviRen.SwModel.SketchManager.AddToDB = false;
        // Marks the close as coming from this method rather than from the user.
        this.closingState = LayerCustomNotes.ClosingState.API;
        this.Close();
      }
    }
  }
}
