/*
 * Scans a set of document paths on a background worker, loads each document's properties into a
 * shared concurrent dictionary, and reports progress to a progress form. ScanContext.ScanFiles is
 * a DoWork handler: it copies the file entries and passes each one to
 * ParallelScanState.ProcessFile, with parallelism capped at one so files are handled one after
 * another. ProcessFile updates the status labels through Invoke and reloads a document only when
 * it is not yet scanned or is newer on disk. OnScanCompleted then appends the scanned entries to
 * the owner's FilterItems.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using SessionModels;
using DraveTraLibrary;
using SolidWorks.Interop.swdocumentmgr;
using SolidWorksPropertySync;

namespace QuaneNo
{
    public partial class FilePropControl : UserControl
	{
        private sealed partial class NameMatcher
        {
            internal bool MatchesName(string x)
            {
                // Both sides are lowercased with the current culture before comparing, so the
                // match ignores case; a null argument or DisplayName throws.
                return x.ToLower().Equals(this.DisplayName.ToLower());
            }
            internal bool EqualsName(string x)
            {
                // Uses the same case-insensitive comparison as MatchesName.
                return x.ToLower().Equals(this.DisplayName.ToLower());
            }
        }

        private sealed class ScanContext
        {
            public Dictionary<string, ProjectDocument> FileEntries;
            public long TotalFileCount;
            /// <summary>
            /// Incremented with Interlocked in ProcessFile's finally block, so files that failed or
            /// were cancelled also count toward the total.
            /// </summary>
            public long ProcessedFileCount;
            public FormProgress ProgressForm;
            /// <summary>
            /// Keyed by full path and kept between scans, so an existing entry is reused unless the
            /// file on disk is newer.
            /// </summary>
            public ConcurrentDictionary<string, ProjectDocument> ScannedEntries;
            public FilePropControl Owner;
            /// <summary>
            /// Created on first use in ProcessFile and reused for the later files.
            /// </summary>
            public MethodInvoker ShowPreviewInvoker;
            public MethodInvoker UpdateToolTipInvoker;

		    internal void ScanFiles(object sender, DoWorkEventArgs e)
		    {
                ParallelScanState state = new ParallelScanState();
                state.Context = this;
                state.WorkerArgs = e;
			    // Iterates a copy of FileEntries, so changes to the original dictionary during the
			    // scan do not affect the loop.
			    ConcurrentDictionary<string, ProjectDocument> concurrentDictionary = new ConcurrentDictionary<string, ProjectDocument>(this.FileEntries);
			    this.TotalFileCount = concurrentDictionary.LongCount<KeyValuePair<string, ProjectDocument>>();
			    this.ProcessedFileCount = 0L;
                state.CancellationSource = new CancellationTokenSource();
				ParallelOptions parallelOptions = new ParallelOptions();
				parallelOptions.CancellationToken = state.CancellationSource.Token;
				// A limit of one makes the files run sequentially, while Parallel.ForEach still
				// lets the cancellation token stop the remaining files.
				parallelOptions.MaxDegreeOfParallelism = 1;
				state.ParallelOptions = parallelOptions;
				Parallel.ForEach<KeyValuePair<string, ProjectDocument>>(concurrentDictionary, state.ParallelOptions, state.ProcessFile);
                state.CancellationSource.Dispose();
		    }
            internal void ShowPreviewPanel()
            {
                this.Owner.cutlistClearItem.Visible = true;
            }
            internal void SetPreviewToolTip()
            {
                this.Owner.cutlistClearItem.ToolTipText = "Warning: This batch search contains duplicate SolidWorks documents created from within SolidWorks (Not external SolidWorks file types) and thus are not sharing the same namespace.";
            }
            internal void OnScanCompleted(object c, RunWorkerCompletedEventArgs e)
            {
                // Runs on the worker's completion whether the scan finished, was cancelled or
                // failed, so partial results are added too.
                this.Owner.FilterItems.AddRange(this.ScannedEntries.Values);
            }
        }

        private sealed class ParallelScanState
        {
            public ParallelOptions ParallelOptions;
            public DoWorkEventArgs WorkerArgs;
            public CancellationTokenSource CancellationSource;
            public ScanContext Context;

            internal void ProcessFile(KeyValuePair<string, ProjectDocument> kvp)
            {
				try
				{
                    ProgressState2 progress = new ProgressState2();
                    progress.Parent = this;
					SwDMClassFactory swDMClassFactory = null;
					ISwDMApplication swdocMgr = null;
					string exceptionMsg = "";
					try
					{
						// Any failure to create the COM factory or the manager is swallowed and
						// leaves swdocMgr null, and that null is what gets passed on for loading.
						swDMClassFactory = (SwDMClassFactory)Microsoft.VisualBasic.Interaction.CreateObject("SwDocumentMgr.SwDMClassFactory");
						SwDocumentMgr.GetSWDocMgr(true, swDMClassFactory, ref swdocMgr, ref exceptionMsg);
					}
					catch
					{
					}
					// Uses the count before this file is processed; for example, 3 of 12 done
					// gives 3/12*100 = 25. The loop body never runs when the total is zero, so
					// there is no division by zero.
					progress.PercentComplete = Convert.ToInt16((double)this.Context.ProcessedFileCount / (double)this.Context.TotalFileCount * 100.0);
					if (kvp.Value != null)
					{
						try
						{
                            FileItemState item = new FileItemState();
                            item.Progress = progress;
                            item.File = new FileInfo(kvp.Key);
							if (item.File != null)
							{
								// Invoke marshals to the UI thread and blocks until the label is
								// updated, which keeps the status text in step with the file being
								// read.
								this.Context.ProgressForm.status.Invoke(new MethodInvoker(item.Progress.UpdateStatusText));
								this.Context.ProgressForm.status.Invoke(new MethodInvoker(item.UpdateFileName));
								if (!this.Context.ScannedEntries.ContainsKey(item.File.FullName))
								{
									// This path has not been scanned yet, so its properties are
									// loaded and stored in ScannedEntries.
									DocumentPropertyHelpers.LoadDocumentInfoConcurrent(item.File.FullName, swdocMgr, this.Context.ScannedEntries, this.Context.Owner.customPropertyNames, this.Context.Owner.IsDgvMainPreviewMode || this.Context.Owner.IsDgvConfigPreviewMode, this.Context.Owner.MainPaneToggleMenuItem.Checked, this.Context.Owner.ConfigPaneToggleMenuItem.Checked, this.Context.Owner.CutlistToggleMenuItem.Checked);
								}
								else if (File.GetLastWriteTime(item.File.FullName) > this.Context.ScannedEntries[item.File.FullName].LastModified)
								{
									// The cached entry is replaced only when the file's last write
									// time is later than the stored LastModified; otherwise the
									// cached entry stays.
									DocumentPropertyHelpers.LoadDocumentInfoConcurrent(item.File.FullName, swdocMgr, this.Context.ScannedEntries, this.Context.Owner.customPropertyNames, this.Context.Owner.IsDgvMainPreviewMode || this.Context.Owner.IsDgvConfigPreviewMode, this.Context.Owner.MainPaneToggleMenuItem.Checked, this.Context.Owner.ConfigPaneToggleMenuItem.Checked, this.Context.Owner.CutlistToggleMenuItem.Checked);
								}
								// When the cutlist toggle is off and any scanned entry satisfies
								// IsSmallFile, the cutlistClearItem is shown and given the
								// duplicate-document warning tooltip.
								if (!this.Context.Owner.CutlistToggleMenuItem.Checked && this.Context.ScannedEntries.Where(CachedDelegates.Instance.IsSmallFile).Any<KeyValuePair<string, ProjectDocument>>())
								{
                                    if (this.Context.ShowPreviewInvoker == null)
                                    {
                                        this.Context.ShowPreviewInvoker = new MethodInvoker(this.Context.ShowPreviewPanel);
                                    }
									this.Context.Owner.cutlistMenuStrip.Invoke(this.Context.ShowPreviewInvoker);
                                    if (this.Context.UpdateToolTipInvoker == null)
                                    {
                                        this.Context.UpdateToolTipInvoker = new MethodInvoker(this.Context.SetPreviewToolTip);
                                    }
									this.Context.Owner.cutlistMenuStrip.Invoke(this.Context.UpdateToolTipInvoker);
								}
							}
						}
						catch (Exception)
						{
						}
					}
					// Reports the percentage computed before this file, so the last report never
					// reaches 100.
					this.Context.ProgressForm.bw.ReportProgress(progress.PercentComplete);
					// The token is checked before CancellationPending, so a cancel requested here
					// is only thrown when the next file reaches this line. That file's message is
					// then recorded in Errors.
					this.ParallelOptions.CancellationToken.ThrowIfCancellationRequested();
					if (this.Context.ProgressForm.bw.CancellationPending)
					{
						// Marks the worker result as cancelled, with Result false, and cancels the
						// token so Parallel.ForEach stops scheduling files.
						this.WorkerArgs.Cancel = true;
						this.WorkerArgs.Result = false;
						this.CancellationSource.Cancel();
					}
				}
				catch (OperationCanceledException ex2)
				{
					// Each recorded error is the exception message, a blank line and the file
					// path.
					this.Context.ProgressForm.Errors.Add(ex2.Message + "\r\n" + "\r\n" + kvp.Key);
				}
				catch (Exception ex3)
				{
					this.Context.ProgressForm.Errors.Add(ex3.Message + "\r\n" + "\r\n" + kvp.Key);
				}
				finally
				{
					// Runs for every file, even on failure, so the progress count always advances.
					Interlocked.Increment(ref this.Context.ProcessedFileCount);
				}
            }
        }

        private sealed class ProgressState2
        {
            public int PercentComplete;
            public ParallelScanState Parent;

            internal void UpdateStatusText()
            {
                // Produces text such as "Reading File: 3 of 12 - 25%", reading the shared counts
                // at the moment the UI thread runs it.
                this.Parent.Context.ProgressForm.status.Text = "Reading File: " + this.Parent.Context.ProcessedFileCount.ToString() + " of " + this.Parent.Context.TotalFileCount.ToString() + " - " + this.PercentComplete.ToString() + "%";
            }
        }

        private sealed class FileItemState
        {
            public FileInfo File;
            public ProgressState2 Progress;

            internal void UpdateFileName()
            {
                // Shows only the file name, without its directory.
                this.Progress.Parent.Context.ProgressForm.status2.Text = this.File.Name;
            }
        }

        private sealed partial class PreviewTablesContext
        {
            public FilePropControl Owner;
            public FormProgress ProgressForm;
            public DataTable MainTable;
            public DataTable ValueTable;
            public DataTable SummaryTable;
            public MethodInvoker RefreshPreviewInvoker;
            public MethodInvoker ClearPreviewInvoker;
            public MethodInvoker ReloadListInvoker;
            public MethodInvoker ResetViewInvoker;
            public MethodInvoker ShowDetailsInvoker;
            public MethodInvoker HideDetailsInvoker;
            public MethodInvoker EnableActionsInvoker;
            public MethodInvoker DisableActionsInvoker;
            public MethodInvoker UpdateTitleInvoker;
            public MethodInvoker ShowErrorInvoker;
            public MethodInvoker CloseFormInvoker;
            public MethodInvoker FinishInvoker;
        }
    }
}
