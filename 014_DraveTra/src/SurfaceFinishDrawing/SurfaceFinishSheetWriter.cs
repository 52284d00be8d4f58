using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;
using DraveTra.QuaneRa;
using DraveTra.QuaneRa.Models;
using SFSymbol = DraveTra.QuaneRa.Models.SFSymbol;

namespace SurfaceFinishDrawing
{
    class SurfaceFinishSheetWriter
    {
        /// <summary>
        /// User preference toggle id that PlaceSymbols switches off while it works.
        /// RestoreDrawingState writes the saved value back.
        /// </summary>
        private const int AutomaticGroupDimensionsToggle = 24;

        private SFSymbol.SFSymbolStandard standard;
        private Option options;
        private ISldWorks swApp;
        private IModelDoc2 modelDoc;
        private IDrawingDoc drawingDoc;
        private IModelDocExtension modelDocExt;
        private ISelectionMgr selectionMgr;
        private IModelView modelView;
        private ISheet sheet;
        private SFSymbol mainSymbol = null;
        private Annotations.NoteLayout openBracket;
        private List<SFSymbol> symbols = new List<SFSymbol>();
        private List<SFSymbol> allSymbols = new List<SFSymbol>();
        private List<SFSymbol> emptySymbols = new List<SFSymbol>();
        private Annotations.NoteLayout closeBracket;
        private SwAddin addin = null;

        //
        // Properties
        //

        public int SymbolCount
        {
            get { return symbols.Count; }
        }

        public SFSymbol MainSymbol
        {
            get { return mainSymbol; }
            set { mainSymbol = value; }
        }

        //
        // Variables
        //
        internal double gap;
        internal Format format;
        private bool useDefaultsIfMultiple = true;
        private bool obtainFormatFromSymbols;
        private bool emptyMain;

        /// <summary>
        /// Caches the document, selection manager, active view and current sheet once. Every later
        /// select, insert and delete works against this one sheet, so the writer must be used while
        /// that sheet is still the current one.
        /// </summary>
        public SurfaceFinishSheetWriter(bool emptyMain, bool obtainFormatFromSymbols, Option opA, ISldWorks sla, IDrawingDoc sdd, bool useDefaultsIfMultiple, SFSymbol.SFSymbolStandard defaultStandard, SFSymbol mainSymbol, SwAddin thePi = null)
        {
            this.emptyMain = emptyMain;
            this.obtainFormatFromSymbols = obtainFormatFromSymbols;
            options = opA;
            swApp = sla;
            modelDoc = (IModelDoc2)sdd;
            drawingDoc = sdd;
            modelDocExt = modelDoc.Extension;

            selectionMgr = modelDoc.SelectionManager;
            modelView = (IModelView)modelDoc.ActiveView;
            sheet = drawingDoc.GetCurrentSheet();
            addin = thePi;
            this.mainSymbol = mainSymbol;
            // The two bracket notes are made from the same strings that IdentifyType tests as the
            // end of a name. That is how placed brackets are recognised and removed on
            // a later run.
            openBracket = new Annotations.NoteLayout(StringTable.OT6dmPHBZC(15504));
            closeBracket = new Annotations.NoteLayout(StringTable.OT6dmPHBZC(15510));
            this.useDefaultsIfMultiple = useDefaultsIfMultiple;
            standard = defaultStandard;
        }

        public bool LoadSymbols()
        {
            // Without a caller-supplied main symbol, a basic symbol of the default standard is
            // used, so mainSymbol is never null after loading.
            if (mainSymbol == null)
            {
                mainSymbol = SFSymbol.CreateSymbol(standard, swSFSymType_e.swSFBasic);
            }

            // 1. Scan document for sfSymbols
            if (!GetSymbolsFromDoc())
                return false;

            return true;
        }

        /// <summary>
        /// Fills allSymbols with every recognised symbol, symbols with distinct non-main symbols
        /// kept in IsLT order, and emptySymbols with bracket-type placeholders. Returns false as
        /// soon as one symbol fails to initialise, leaving the lists partly filled.
        /// </summary>
        bool GetSymbolsFromDoc()
        {
            // True only while the first view is scanned. It is cleared at the end of each pass, so
            // every later view is always scanned.
            bool searchAllSymbols = true;
            // Go through all views looking for sfSymbols
            IView sfv = (IView)drawingDoc.GetFirstView();

            while (sfv != null)
            {
                // Get the sfSymbols in the view
                if (sfv.GetSFSymbolCount() > 0)
                {
                    dynamic sfs = sfv.GetSFSymbols();
                    if (sfs != null)
                    {
                        // The count is asked again on every pass rather than taken once, while
                        // indexing still goes into the array fetched above.
                        for (int si = 0; si < sfv.GetSFSymbolCount(); si++)
                        {
                            SolidWorks.Interop.sldworks.ISFSymbol sf = sfs[si];
                            IAnnotation sfAnn = sf.GetAnnotation();
                            string fn = sfAnn.GetName();

                            bool isEmptySymbol = false;
                            // With expLen 1, isEmptySymbol ends up true only for names that carry
                            // the prefix and do not end in a bracket character. Despite the
                            // variable's name, such symbols take the else branch below.
                            if (!IdentifyType(fn, 1, ref isEmptySymbol))
                                return false;

                            if (isEmptySymbol == false)
                            {
                                // Skip full symbol attachments
                                if ((!(searchAllSymbols)) || (searchAllSymbols && options.ScanInFirstView))
                                {
                                    // The symbol type comes from the drawing symbol itself, so the
                                    // wrapper matches what is actually placed.
                                    SFSymbol tempsymN = SFSymbol.CreateSymbol(standard, (swSFSymType_e)sf.GetSymbol());
                                    if (!(tempsymN.Init(sf)))
                                        return false;
                                    // Every recognised symbol is kept here, duplicates included.
                                    // CountDuplicates relies on this to find all copies, not just
                                    // distinct ones.
                                    allSymbols.Add(tempsymN);

                                    // Only add symbols to collection if they are the same as the main symbol
                                    // when the mainSymbol has soundness data
                                    if (!tempsymN.IsEqual(mainSymbol))
                                    {
                                        // Keeps symbols free of IsEqual duplicates, so two
                                        // identical symbols in different views count once.
                                        if (!IsInCollection(tempsymN))
                                        {
                                            // Add sorted by YPos so the characters are sorted when creating the main attached symbol
                                            if (symbols.Count == 0)
                                            {
                                                symbols.Add(tempsymN);
                                            }
                                            else
                                            {
                                                int index = 0;
                                                if (!GetInsertIndex(tempsymN, ref index))
                                                    return false;
                                                symbols.Insert(index, tempsymN);
                                            }
                                        }
                                    }
                                }
                            }
                            else
                            {
                                // OK this is an "empty" symbol - but we may have more than one of them attached to the note
                                // i.e. we may have loaded up more than one PW symbol
                                if (fn == StringTable.OT6dmPHBZC(296))
                                {
                                    // When obtainFormatFromSymbols is set, the main symbol takes
                                    // its data from this placed symbol. A failed Init aborts the
                                    // whole scan. When the flag is clear, the symbol is skipped.
                                    if ((obtainFormatFromSymbols) && (!(mainSymbol.Init(sf))))
                                        return false;
                                }
                                else
                                {
                                    // Collect Bracket symbols and ensure that there are no double ups of bracket symbols
                                    SFSymbol tempsymL = SFSymbol.CreateSymbol(standard, swSFSymType_e.swSFBasic);
                                    // A symbol that fails Init is dropped silently here, unlike
                                    // the other branch, which aborts.
                                    if (tempsymL.Init(sf))
                                        emptySymbols.Add(tempsymL);
                                }
                            }
                        }
                    }
                }
                // Next view
                sfv = sfv.GetNextView();
                searchAllSymbols = false;
            }

            return true;
        }

        /// <summary>
        /// Always returns true; the result is only ever reported through isSFSymbol. A name must be
        /// longer than the shared prefix and start with it. With expLen 2 only names ending in a
        /// bracket string match. With expLen 1 only names that do not end in one match.
        /// </summary>
        bool IdentifyType(string theText, long expLen, ref bool isSFSymbol)
        {
            // Identify if a symbol is an smart PW surface finish symbol based on its name
            isSFSymbol = false;
            if (theText.Length > StringTable.OT6dmPHBZC(260).Length)
            {
                if (theText.StartsWith(StringTable.OT6dmPHBZC(260), StringComparison.Ordinal))
                {
                    if (theText.EndsWith(StringTable.OT6dmPHBZC(15504), StringComparison.Ordinal) || theText.EndsWith(StringTable.OT6dmPHBZC(15510), StringComparison.Ordinal))
                    {
                        if (expLen == 2)
                            isSFSymbol = true;
                    }
                    else if (expLen == 1)
                        isSFSymbol = true;
                }
            }
            return true;
        }

        private bool IsInCollection(SFSymbol symbol)
        {
            // Check if the SFSymbol is already in the collection
            foreach (SFSymbol s in symbols)
            {
                if (s.IsEqual(symbol))
                {
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Returns the index of the first entry for which IsLT holds against the new symbol, or
        /// symbols.Count when there is none. Inserting there keeps each entry ahead of those that
        /// IsLT reports as lower. For example, with entries [A, B] where only B IsLT the new one,
        /// the index is 1.
        /// </summary>
        private bool GetInsertIndex(SFSymbol symbol, ref int index)
        {
            int i = 0;
            // Find the position of the first SFSymbol that sorts before this one
            foreach (SFSymbol s in symbols)
            {
                if (s.IsLT(symbol))
                {
                    break;
                }
                i++;
            }

            index = i;
            return true;
        }

        /// <summary>
        /// Clears the selection, then selects every named symbol (expLen 1) and every named bracket
        /// note (expLen 2) on all views, and deletes them in one call. Any SelectByID2 failure
        /// aborts before anything is deleted. The selection may then be left partly built.
        /// </summary>
        public bool SelectSymbolAnnotations()
        {
            // Utilised when we need to remove SFSymbol details from the drawing note
            modelDoc.ClearSelection2(true);

            // 1. Go through all views looking for sfSymbols
            IView sfv = (IView)drawingDoc.GetFirstView();
            while (sfv != null)
            {
                // 2. Get the sfSymbols in the view
                if (sfv.GetSFSymbolCount() > 0)
                {
                    dynamic sfs = sfv.GetSFSymbols();
                    if (sfs != null)
                    {
                        for (int si = 0; si < sfv.GetSFSymbolCount(); si++)
                        {
                            SolidWorks.Interop.sldworks.ISFSymbol sf = sfs[si];

                            // 3. SF on this view - is it one of ours?
                            IAnnotation sfAnn = sf.GetAnnotation();
                            string fn = sfAnn.GetName();
                            bool itIsAnSFSymbol = false;

                            if (!IdentifyType(fn, 1, ref itIsAnSFSymbol))
                                return false;

                            if (itIsAnSFSymbol)
                            {
                                // Yep - select it so we can delete it - the ID ?? is for selecting individual symbols (not utilised by QuaneRa)
                                // The selection id is the annotation name, then the separator
                                // string, then the sheet name. The last argument before options is
                                // true, so each hit is appended to the selection instead of
                                // replacing it.
                                if (!(modelDocExt.SelectByID2(fn + StringTable.OT6dmPHBZC(15516) + sheet.GetName(), StringTable.OT6dmPHBZC(15522), 0, 0, 0, true, 0, null, (int)swSelectOption_e.swSelectOptionDefault)))
                                    return false;
                            }
                        }
                    }
                }

                // 4. Now look for a brackets

                IAnnotation ann = (IAnnotation)sfv.GetFirstAnnotation3();

                while (ann != null)
                {
                    string fn = ann.GetName();
                    bool itIsAnSFSymbol = false;

                    if (!IdentifyType(fn, 2, ref itIsAnSFSymbol))
                        return false;

                    if (itIsAnSFSymbol)
                    {
                        // Bracket notes are found by walking all annotations, because they are
                        // plain notes and not surface finish symbols. They are selected with a
                        // different type string.
                        if (!(modelDocExt.SelectByID2(fn + StringTable.OT6dmPHBZC(15516) + sheet.GetName(), StringTable.OT6dmPHBZC(15542), 0, 0, 0, true, 0, null, (int)swSelectOption_e.swSelectOptionDefault)))
                            return false;
                    }

                    ann = (IAnnotation)ann.GetNext3();
                }

                // 5. Next view
                sfv = sfv.GetNextView();
            }

            // Deletion only runs when something was selected, so a sheet with no placed symbols is
            // left unchanged.
            if (selectionMgr.GetSelectedObjectCount() > 0)
            {
                // Delete all the selected empty SFSymbols
                modelDoc.Extension.DeleteSelection2((int)swDeleteSelectionOptions_e.swDelete_Absorbed);
            }

            return true;
        }

        /// <summary>
        /// Returns false and restores the drawing state on any failed step. When it succeeds, the
        /// note, brackets and symbols are moved together and grouped. usingAttSymbol of -1 forces
        /// the single-symbol layout unless no symbols were found.
        /// </summary>
        public bool PlaceSymbols(int usingAttSymbol, double[] usingPos = null)
        {
            // Concept behind surface finish sybols:
            // 1. Use a drawing note to contain the SFSymbol + 2 brackets as annotations - drawing note is attached to this SFSymbol
            // 2. New SFSymbol is inserted into the drawing note - but not the last SFSymbol inserted
            // 3. SFSymbol settings describe where the next SFSymbol is inserted and how many spaces to include if using multiple SFSymbol in same group
            //
            // Stability - When we use a drawing note and convert to swNote it pops up a dialog asking if they are sure they wish to draw a font

            // State
            SFSymbol origsfSymbol = null;
            bool useFirstSymbol = true;
            // When the scan found no symbols, a fresh basic symbol stands in. A non-null
            // origsfSymbol then always sends execution into the first branch below.
            if (symbols.Count == 0)
            {
                origsfSymbol = SFSymbol.CreateSymbol(standard, swSFSymType_e.swSFBasic);
                useFirstSymbol = false;
            }

            // The preference is read before it is turned off. Every return after this point calls
            // RestoreDrawingState with this saved value, so the user's setting is put back.
            bool prefGroupSelection = swApp.GetUserPreferenceToggle(AutomaticGroupDimensionsToggle);
            swApp.SetUserPreferenceToggle(AutomaticGroupDimensionsToggle, false);

            // The sheet focus is locked here and unlocked again in RestoreDrawingState.
            sheet.FocusLocked = true;

            // 1. Measure the symbols and brackets
            if (!MeasureSymbols())
            {
                RestoreDrawingState(prefGroupSelection);
                return false;
            }

            // 2. Clear all within note
            if (!SelectSymbolAnnotations())
            {
                RestoreDrawingState(prefGroupSelection);
                return false;
            }

            // Make sure this sheet is the active sheet
            if (!drawingDoc.ActivateSheet(sheet.GetName()))
            {
                RestoreDrawingState(prefGroupSelection);
                return false;
            }

            IAnnotation noteAnn = null;
            IAnnotation bracketAnn1 = null;
            List<IAnnotation> sfAnns = new List<IAnnotation>();
            IAnnotation bracketAnn2 = null;

            int noOfSFCharsInSet = 0;
            bool allInOneSet = true;

            // Set the desired layer
            ILayerMgr layerMgr = modelDoc.GetLayerManager();
            string layerPrevName = layerMgr.GetCurrentLayer();

            // The layer is only touched when UseLayer is set and a name is given. A missing layer
            // is created first, and it becomes current only when AddLayer returns 1. Otherwise the
            // current layer stays.
            if (options.UseLayer && (options.SymbolLayer.Length > 0))
            {
                // Check if layer exists first
                ILayer symbolLayer = layerMgr.GetLayer(options.SymbolLayer);

                if (symbolLayer != null)
                {
                    layerMgr.SetCurrentLayer(options.SymbolLayer);
                }
                else
                {
                    if (layerMgr.AddLayer(options.SymbolLayer, StringTable.OT6dmPHBZC(4534), 0, 0, 1) == 1)
                        layerMgr.SetCurrentLayer(options.SymbolLayer);
                }
            }

            // Taken when there were no scanned symbols, or when usingAttSymbol names a valid index
            // into symbols.
            if ((!(origsfSymbol == null)) || ((usingAttSymbol != -1) && symbols.Count > usingAttSymbol))
            {
                // Multiple symbols are inserted into the note from left to right
                // a) and each symbol is left aligned with one space between
                //
                // b) To work out where the symbol should be inserted sort the collection of symbols first by YPos and then their 
                //    XPos (you need to take into account LeftMargin and the symbol width), and insert the first symbol at 0.005, 
                //    the second at 0.005+SFSymbolWidth+LeftMargin+0.005, third symbol should be inserted at the same position 
                //    as the second symbol and then set the Ypos=0.012. At this stage insert the bottom closing bracket symbol. 

                // Finally if there is more than one symbol on the line
                // the brackets has to be adjusted so that the opening bracket is placed 0.005 to the left of the start of the 
                // symbol itself and the closing bracket must enclose all the sfSymbols, ie ends at 0.005 beyond the last character in the set

                if (origsfSymbol == null)
                {
                    // The last entry in the IsLT-ordered list is used as the symbol to keep.
                    origsfSymbol = symbols[symbols.Count - 1];
                }

                // The list is replaced by a single entry before measuring again, so only this
                // symbol is measured and placed.
                symbols = new List<SFSymbol>();
                symbols.Add(origsfSymbol);
                // Puts the main symbol 0.02 to the left of the kept symbol. For example, a kept
                // symbol at 0.15 puts the main symbol at 0.13.
                mainSymbol.XPos = symbols[0].XPos - 0.02;

                // Retrieve the placeholderNote and reset the font preferences in case user has made changes between saving
                if (!MeasureSymbols())
                {
                    RestoreDrawingState(prefGroupSelection);
                    return false;
                }

                // emptyFormat only becomes true when every text field of the recognised data type
                // is empty and the direction of lay is none. For the 21920 data, the profile
                // direction must also be none and the angle zero. Missing data counts as empty. An
                // empty format inserts nothing in this branch.
                bool emptyFormat = false;
                if (mainSymbol.SymbolDataValue != null)
                {
                    SFSymbolData_1302_1992 t1 = mainSymbol.SymbolDataValue as SFSymbolData_1302_1992;
                    if (t1 != null)
                    {
                        if ((string.IsNullOrEmpty(t1.MinimumRoughness)) && (string.IsNullOrEmpty(t1.MaximumRoughness)) && (string.IsNullOrEmpty(t1.OtherRoughnessValue)) && (string.IsNullOrEmpty(t1.MaterialRemovalAllowance)) && (string.IsNullOrEmpty(t1.ProductionMethod)) && (string.IsNullOrEmpty(t1.RoughnessSpacing)) && (string.IsNullOrEmpty(t1.SamplingLength)))
                        {
                            swSFLaySym_e dl = t1.DirectionOfLay;
                            if (dl.Equals(swSFLaySym_e.swSFNone))
                            {
                                if (symbols.Count == 0)
                                    emptyFormat = true;
                            }
                        }
                    }

                    SFSymbolData_1302_2002 t2 = mainSymbol.SymbolDataValue as SFSymbolData_1302_2002;
                    if (t2 != null)
                    {
                        if ((string.IsNullOrEmpty(t2.MinimumRoughness)) && (string.IsNullOrEmpty(t2.MaximumRoughness)) && (string.IsNullOrEmpty(t2.MaterialRemovalAllowance)) && (string.IsNullOrEmpty(t2.ProductionMethod)) && (string.IsNullOrEmpty(t2.RoughnessValue1)) && (string.IsNullOrEmpty(t2.RoughnessValue2)) && (string.IsNullOrEmpty(t2.RoughnessValue3)))
                        {
                            swSFLaySym_e dl = t2.DirectionOfLay;
                            if (dl.Equals(swSFLaySym_e.swSFNone))
                            {
                                if (symbols.Count == 0)
                                    emptyFormat = true;
                            }
                        }
                    }

                    Iso21920SymbolData t3 = mainSymbol.SymbolDataValue as Iso21920SymbolData;
                    if (t3 != null)
                    {
                        if ((string.IsNullOrEmpty(t3.ProductionMethod)) && (string.IsNullOrEmpty(t3.RoughnessValue1)) && (string.IsNullOrEmpty(t3.RoughnessValue2)) && (string.IsNullOrEmpty(t3.RoughnessValue3)) && (string.IsNullOrEmpty(t3.MinimumRoughness)) && (string.IsNullOrEmpty(t3.MaximumRoughness)))
                        {
                            swSFLaySym_e dl = t3.DirectionOfLay;
                            if (dl.Equals(swSFLaySym_e.swSFNone))
                            {
                                swSFProfileDirection_e pd = t3.ProfileDirection;
                                if ((pd.Equals(swSFProfileDirection_e.swSFProfileDirectionNone)) && (t3.ProfileAngle == 0) && (symbols.Count == 0))
                                    emptyFormat = true;
                            }
                        }
                    }
                }
                else
                {
                    emptyFormat = true;
                }
                // 3.1 Add in this symbols - note is: symbol + <>
                if (!emptyFormat)
                {
                    if (!InsertSymbol(mainSymbol, 0, out noteAnn, true))
                    {
                        RestoreDrawingState(prefGroupSelection);
                        return false;
                    }

                    // Opening bracket parenthesis
                    openBracket.XPos = mainSymbol.XPos + mainSymbol.PaddingTop;
                    if (!InsertBracketNote(openBracket, out bracketAnn1))
                    {
                        RestoreDrawingState(prefGroupSelection);
                        return false;
                    }

                    // The closing bracket's x position: the opening bracket x plus gap plus
                    // 0.005.
                    double closeBracketX = openBracket.XPos + gap + 0.005;
                    allInOneSet = false;

                    SFSymbol firstsfSymbol = symbols[0];
                    // Only when the kept symbol differs from the main symbol is it inserted as the
                    // second symbol, and the closing bracket pushed further right.
                    if (!(firstsfSymbol.IsEqual(mainSymbol)))
                    {
                        // 4.1 Warn user about the the dynamic spin button if they have more than 2 symbols attached
                        if ((useDefaultsIfMultiple) && (noOfSFCharsInSet > 2) && (!emptyMain))
                            MessageBox.Show(StringTable.OT6dmPHBZC(15554), StringTable.OT6dmPHBZC(4534), MessageBoxButtons.OK, MessageBoxIcon.Information);

                        // 4.2 Reset pos further to the right and categorise the symbol
                        double bracketGap = 0.005;
                        if (useFirstSymbol)
                        {
                            // With a second symbol inside the brackets, the closing bracket goes
                            // 0.012 past that symbol's x instead of 0.005.
                            bracketGap = 0.012;
                            // Note is: symbol + symbol + <>
                            firstsfSymbol.XPos = symbols[symbols.Count - 1].XPos + 0.005;
                            closeBracketX = firstsfSymbol.XPos;
                            noOfSFCharsInSet = 1;

                            // Now insert the original symbol
                            IAnnotation firstAnn;
                            if (!InsertSymbol(firstsfSymbol, noOfSFCharsInSet, out firstAnn, allInOneSet))
                            {
                                RestoreDrawingState(prefGroupSelection);
                                return false;
                            }

                            sfAnns.Add(firstAnn);
                        }

                        closeBracketX = closeBracketX + bracketGap;
                    }

                    // Closing bracket parenthesis
                    closeBracket.XPos = closeBracketX;
                    if (!InsertBracketNote(closeBracket, out bracketAnn2))
                    {
                        RestoreDrawingState(prefGroupSelection);
                        return false;
                    }
                }
            }
            // Single SFSymbol
            else
            {
                // 3.1 Add in this symbols - note is: <symbol> + <>
                if (!InsertSymbol(mainSymbol, noOfSFCharsInSet, out noteAnn, allInOneSet))
                {
                    RestoreDrawingState(prefGroupSelection);
                    return false;
                }

                // Opening bracket parenthesis
                openBracket.XPos = mainSymbol.XPos + mainSymbol.PaddingTop;
                if (!InsertBracketNote(openBracket, out bracketAnn1))
                {
                    RestoreDrawingState(prefGroupSelection);
                    return false;
                }

                // The ideal here would be to sort all the symbols from A-Z and Left-Right before trying to insert

                List<SFSymbol> sfSyms = new List<SFSymbol>();
                // Sort the SF's by "Ra" then "XPos"
                swSurfaceFinishSymbolText_e raSort = (swSurfaceFinishSymbolText_e)(options.SortRa + 1);
                swSurfaceFinishSymbolText_e rzSort = (swSurfaceFinishSymbolText_e)(options.SortRz + 1);

                // SortMethod 2 sorts on the Rz text with the position flag false. Any other value
                // sorts on the Ra text with the flag true. SortDirection 1 reverses the order. An
                // unknown standard throws instead of returning false, so the drawing state is not
                // restored in that case.
                switch (options.SortMethod)
                {
                    case 2: // sort by XPos
                        switch (standard)
                        {
                            case SFSymbol.SFSymbolStandard.Standard_1302_1992:
                                sfSyms = SFSymbol_1302_1992.Sort(symbols, rzSort, false, options.SortDirection == 1);
                                break;
                            case SFSymbol.SFSymbolStandard.Standard_1302_2002:
                                sfSyms = SFSymbol_1302_2002.Sort(symbols, rzSort, false, options.SortDirection == 1);
                                break;
                            case SFSymbol.SFSymbolStandard.Standard_21920_1:
                                sfSyms = SurfaceFinishSymbol.Sort(symbols, rzSort, false, options.SortDirection == 1);
                                break;
                            default:
                                throw new ArgumentException(StringTable.OT6dmPHBZC(15678));
                        }
                        break;
                    default: // sort by Ra
                        switch (standard)
                        {
                            case SFSymbol.SFSymbolStandard.Standard_1302_1992:
                                sfSyms = SFSymbol_1302_1992.Sort(symbols, raSort, true, options.SortDirection == 1);
                                break;
                            case SFSymbol.SFSymbolStandard.Standard_1302_2002:
                                sfSyms = SFSymbol_1302_2002.Sort(symbols, raSort, true, options.SortDirection == 1);
                                break;
                            case SFSymbol.SFSymbolStandard.Standard_21920_1:
                                sfSyms = SurfaceFinishSymbol.Sort(symbols, raSort, true, options.SortDirection == 1);
                                break;
                            default:
                                throw new ArgumentException(StringTable.OT6dmPHBZC(15678));
                        }
                        break;
                }

                if (sfSyms.Count == 0)
                    return false;

                // 2.1 Position them progressively one space apart
                SFSymbol tempsym = sfSyms.ElementAt(0);
                // First symbol x = opening bracket x + gap + 0.003 + its left margin. For example,
                // bracket at 0.100, CharHeight 0.005 (gap 0.0025) and margin 0.001 give 0.1065.
                double XPos = openBracket.XPos + gap + 0.003 + tempsym.LeftMargin;
                double YPos2 = mainSymbol.YPos;
                tempsym.XPos = XPos;
                tempsym.YPos = YPos2;
                // a2 is the left edge that every wrapped line restarts from. It is the same as the
                // first x without the symbol's own margin.
                double a2 = openBracket.XPos + gap + 0.003;
                XPos = XPos + tempsym.PaddingTop;

                // Setup the first set of text
                int minColRMin4Chars = 2;
                int colCount = minColRMin4Chars;
                // colCount starts at 2 and is raised before the test, so each line holds
                // SplitSymbolsMaxNumbersSymbolsPerLine symbols. For example, with 3 per line the
                // limit is 5: entries 0 to 2 share line 1, and entry 3 wraps.
                int maxColumnsPerLine = minColRMin4Chars + format.SplitSymbolsMaxNumbersSymbolsPerLine;
                int lineCount = 1;
                // SplitUpwards stacks extra lines above the first (+1). Otherwise they go below
                // (-1).
                double lineDir = format.SplitUpwards ? 1 : -1;
                double lineHt = 0.005;
                // Split lines are spaced at 1.3 times the bracket text height, leaving room
                // between rows. Without splitting, lineCount stays 1, so this height is never
                // applied.
                if (format.SplitSymbolsOverMultipleLines)
                {
                    lineHt = openBracket.GetTextHeight() * 1.3;
                }
                else
                {
                    lineHt = openBracket.GetTextHeight();
                }

                for (int sfx = 1; sfx < sfSyms.Count; sfx++)
                {
                    tempsym = sfSyms.ElementAt(sfx);
                    colCount += 1;

                    if (!format.SplitSymbolsOverMultipleLines)
                    {
                        // 2.2 Move position in preparation for the next SFSymbol
                        XPos += tempsym.LeftMargin;
                        tempsym.XPos = XPos;
                        XPos += tempsym.PaddingTop;
                    }
                    else
                    {
                        if (colCount >= maxColumnsPerLine)
                        {
                            lineCount += 1;
                            XPos = a2;
                            colCount = minColRMin4Chars;
                        }

                        // 2.2 Move position in preparation for the next SFSymbol
                        XPos += tempsym.LeftMargin;
                        tempsym.XPos = XPos;
                        // The offset is added to the symbol's own y, not to mainSymbol.YPos. For
                        // example, on line 3 with height 0.004 going down, y drops by 0.008.
                        tempsym.YPos = tempsym.YPos + lineDir * (lineCount - 1) * lineHt;
                        XPos += tempsym.PaddingTop;
                    }
                }

                // Closing bracket parenthesis
                closeBracket.XPos = XPos + gap;
                closeBracket.YPos = closeBracket.YPos + lineDir * (lineCount - 1) * lineHt;

                // 3.2 Add in the SFSymbolProperties to the end part of the drawing
                int tmpSymbolIDx = 0;
                foreach (SFSymbol sfs in sfSyms)
                {
                    // With useDefaultsIfMultiple, at most two symbols are inserted. On the third,
                    // the loop stops, and a message is shown first unless emptyMain is set.
                    if (useDefaultsIfMultiple && tmpSymbolIDx > 1)
                    {
                        if (emptyMain)
                        {
                            break;
                        }
                        else
                        {
                            MessageBox.Show(StringTable.OT6dmPHBZC(15554), StringTable.OT6dmPHBZC(4534), MessageBoxButtons.OK, MessageBoxIcon.Information);
                            break;
                        }
                    }
                    IAnnotation inote;
                    // Symbols are named with index 1 upward. Index 0 is the main symbol, so names
                    // stay distinct and are found again by SelectSymbolAnnotations.
                    if (!InsertSymbol(sfs, tmpSymbolIDx + 1, out inote, allInOneSet))
                    {
                        RestoreDrawingState(prefGroupSelection);
                        return false;
                    }
                    sfAnns.Add(inote);

                    // When allInOneSet is false, only the first sorted symbol is inserted.
                    if (!allInOneSet)
                        break;
                    tmpSymbolIDx++;
                }

                // Position for the ">"
                if (!InsertBracketNote(closeBracket, out bracketAnn2))
                {
                    RestoreDrawingState(prefGroupSelection);
                    return false;
                }
            }
            // Reset layer
            if (options.UseLayer)
            {
                // Restores the layer saved before insertion whenever UseLayer is set, even if the
                // layer was not changed.
                layerMgr.SetCurrentLayer(layerPrevName);
            }

            // 4. Insert my SFSymbols into the drawing note
            RestoreDrawingState(prefGroupSelection);

            // 5.1 The diff between these two x's is the new adjustment needed for the lower brackets
            double newWidth = Math.Abs(closeBracket.XPos) - Math.Abs(mainSymbol.XPos) + mainSymbol.LeftMargin + closeBracket.GetTextWidth();

            // 6. Keep all items together and position in same place as original
            modelDoc.ClearSelection2(true);

            // 6.1 Move all to X=0 so we know where our starting point is
            bool select = noteAnn.Select3(true, null);
            double xDelta = 0;

            // Align 2 shifts everything left by the set width, so the set ends where it would
            // otherwise have started.
            if (format.Align == 2)
            {
                xDelta = -newWidth;
            }
            double[] p = (double[])noteAnn.GetPosition();
            double[] v = new double[] { 0, 0, 0 };
            // A saved position, when SavePos is set, moves the main note onto usingPos. It cancels
            // the alignment shift, and every other part moves by the same vector so the layout
            // stays intact.
            if (usingPos != null && options.SavePos == true)
            {
                v = new double[] { usingPos[0] - p[0], usingPos[1] - p[1], usingPos[2] - p[2] };
                xDelta = 0;
            }

            noteAnn.SetPosition(p[0] + xDelta + v[0], p[1] + v[1], p[2] + v[2]);

            select = bracketAnn1.Select3(true, null);
            p = (double[])bracketAnn1.GetPosition();

            bracketAnn1.SetPosition(p[0] + xDelta + v[0], p[1] + v[1], p[2] + v[2]);

            foreach (IAnnotation ann in sfAnns)
            {
                select = ann.Select3(true, null);
                dynamic annPos = ann.GetPosition();
                p = annPos;

                ann.SetPosition(p[0] + xDelta + v[0], p[1] + v[1], p[2] + v[2]);
            }

            select = bracketAnn2.Select3(true, null);
            p = (double[])bracketAnn2.GetPosition();

            bracketAnn2.SetPosition(p[0] + xDelta + v[0], p[1] + v[1], p[2] + v[2]);

            // 6.2 Make the Format group
            modelDoc.CreateGroup();
            modelDoc.ClearSelection2(true);

            return true;
        }

        /// <summary>
        /// Returns how many copies of the given placeholder's matching symbols were selected, or 0
        /// when any list is empty or no placeholder matches. The matches are left selected.
        /// </summary>
        public int CountDuplicates(SolidWorks.Interop.sldworks.ISFSymbol sfSymbol)
        {
            if (emptySymbols.Count == 0)
                return 0;

            if (allSymbols.Count == 0)
                return 0;

            if (sfSymbol == null)
                return 0;

            int rValue = 0;

            // Get matching sf from my damaged list
            SFSymbol sfs = FindEmptySymbol(sfSymbol);

            if (sfs != null)
            {
                List<SFSymbol> attc = new List<SFSymbol>();
                if (GetMatchingSymbols(sfs, ref attc) > 0)
                    rValue = SelectMatchingAnnotations(sfs, attc);
            }

            return rValue;
        }

        private int SelectMatchingAnnotations(SFSymbol symbol, List<SFSymbol> symsWithSameText)
        {
            int numRepaired = 0;

            if (symbol == null)
                return numRepaired;

            // Select the annotations of all matching SFSymbols
            bool appendTo = false;
            foreach (SFSymbol sf in symsWithSameText)
            {
                Annotation ann = sf.GetSWSFSymbol.GetAnnotation();
                // The first match replaces the current selection, and later ones append. Only
                // selections that succeed are counted.
                if (ann.Select2(appendTo, 0))
                    numRepaired = numRepaired + 1;
                appendTo = true;
            }

            return numRepaired;
        }

        private SFSymbol FindEmptySymbol(SolidWorks.Interop.sldworks.ISFSymbol sfSymbol)
        {
            if (sfSymbol == null)
                return null;

            foreach (SFSymbol sf in emptySymbols)
                if (IsSameSymbol(sfSymbol, sf))
                    return sf;

            return null;
        }

        private int GetMatchingSymbols(SFSymbol symbol, ref List<SFSymbol> attc)
        {
            attc.Clear();

            if (symbol == null)
            {
                return 0;
            }

            foreach (SFSymbol s in allSymbols)
            {
                if (s.IsEqual(symbol))
                    attc.Add(s);
            }

            return attc.Count;
        }

        private bool IsSameSymbol(SolidWorks.Interop.sldworks.ISFSymbol sfSymbol, SFSymbol thisPWSym)
        {
            // Test to see if our SFSymbol and solidworks SFSymbol match
            return (swApp.IsSame(sfSymbol, thisPWSym.GetSWSFSymbol) == 1);
        }

        /// <summary>
        /// Undoes the focus lock and preference change made in PlaceSymbols and re-enables graphics
        /// updates. It is safe to call after any step.
        /// </summary>
        private void RestoreDrawingState(bool prefGroupSelection)
        {
            // Reset Drawing to original focusLock and updates
            sheet.FocusLocked = false;
            modelView.EnableGraphicsUpdate = true;
            swApp.SetUserPreferenceToggle(AutomaticGroupDimensionsToggle, prefGroupSelection);
            modelDoc.GraphicsRedraw2();
        }

        /// <summary>
        /// The sheet is selected at the symbol's x and y before inserting, so the new symbol lands
        /// there. When selectType is false, a placeholder is inserted instead of the symbol's own
        /// data. Its name is set to the prefix plus symbolIndex, which is what IdentifyType later
        /// matches with expLen 1.
        /// </summary>
        private bool InsertSymbol(SFSymbol sfsymbol, int symbolIndex, out IAnnotation thisNote, bool selectType)
        {
            SolidWorks.Interop.sldworks.ISFSymbol tempSFSym = null;

            // http://help.solidworks.com/2010/English/api/swdrawingapiexpress/Work_with_Annotation_Types.htm#"Add Text or Symbols to a Note"

            // Ensure that the sheet is the only object selected (so that the note gets location properly)
            thisNote = null;
            modelDoc.ClearSelection2(true);
            if (!modelDoc.SelectByID(sheet.GetName(), StringTable.OT6dmPHBZC(15728), sfsymbol.XPos, sfsymbol.YPos, 0))
            {
                return false;
            }

            if (!selectType)
            {
                if (options.UseMainSymbolAsEmpty)
                {
                    tempSFSym = mainSymbol.InsertSurfaceFinishSymbol(modelDocExt);
                }
                else
                {
                    tempSFSym = modelDocExt.InsertSurfaceFinishSymbol3((int)swSFSymType_e.swSFBasic, 0, 0, 0, 0, 0, 0, "", "", "", "", "", "", "");
                }
            }
            else
            {
                tempSFSym = sfsymbol.InsertSurfaceFinishSymbol(modelDocExt);
                swSFSymType_e symType = sfsymbol.SFSymbolGetType;
                // Only need to ensure that these two symbol types are utilised
                if ((symType == swSFSymType_e.swSFJIS_Machining_Req) || (symType == swSFSymType_e.swSFJIS_Basic))
                    tempSFSym.SetSymbol(((int)symType), ((int)(sfsymbol.SFSymbolTextureGetType)), false);
            }

            thisNote = tempSFSym.GetAnnotation();
            // The return value is ignored, so a missing selection here does not stop the insert.
            modelDocExt.SelectByID2(StringTable.OT6dmPHBZC(260) + symbolIndex.ToString() + StringTable.OT6dmPHBZC(15516) + sheet.GetName(), StringTable.OT6dmPHBZC(15522), 0, 0, 0, true, 0, null, 0);
            if (!thisNote.SetName(StringTable.OT6dmPHBZC(260) + symbolIndex.ToString()))
                return false;

            // Apply the configured font to the symbol text
            if (!options.UseDocFormat)
            {
                ITextFormat textFormat = thisNote.GetTextFormat(0);
                textFormat.TypeFaceName = options.TypeFaceName;
                textFormat.CharHeight = options.CharHeight;
                if (!(thisNote.SetTextFormat(0, false, textFormat)))
                {
                    return false;
                }
            }

            return true;
        }

        private bool InsertBracketNote(Annotations.NoteLayout thePoint, out IAnnotation thisNote)
        {
            thisNote = null;
            // Ensure that no selections are present
            modelDoc.ClearSelection2(true);
            // Select the sheet
            if (!modelDoc.SelectByID(sheet.GetName(), StringTable.OT6dmPHBZC(15728), (thePoint.XPos), (thePoint.YPos), 0))
                return false;

            INote aNote = modelDoc.InsertNote(thePoint.GetText());
            thisNote = aNote.GetAnnotation();
            if (!thisNote.SetPosition(thePoint.XPos, thePoint.YPos, 0))
                return false;

            // The bracket is named prefix plus its text, so the name ends in a bracket character
            // and is matched by IdentifyType with expLen 2.
            if (!thisNote.SetName(StringTable.OT6dmPHBZC(260) + thePoint.GetText()))
                return false;

            ITextFormat tempTF = thisNote.GetTextFormat(0);

            tempTF.TypeFaceName = options.BracketTypeFaceName;
            tempTF.CharHeight = options.BracketCharHeight;
            if (!thisNote.SetTextFormat(0, false, tempTF))
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Measures in a temporary note and deletes it on both success and failure. Returns false
        /// when there is an error, or when the note cannot be deleted as the only selected object.
        /// Sets gap and format as a side effect.
        /// </summary>
        private bool MeasureSymbols()
        {
            // Measure all the SFSymbols and brackets in a temporary note
            modelDoc.ClearSelection2(true);

            // Ensure that this sheet is the only object selected
            if (!drawingDoc.ActivateSheet(sheet.GetName()))
                return false;
            if (!modelDocExt.SelectByID2(sheet.GetName(), StringTable.OT6dmPHBZC(15728), 0, 0, 0, false, 0, null, (int)swSelectOption_e.swSelectOptionDefault))
                return false;

            INote ntr = modelDoc.InsertNote("");
            if (ntr == null)
                return false;

            IAnnotation ann = ntr.GetAnnotation();
            ITextFormat tempTF = ann.GetTextFormat(0);
            tempTF.TypeFaceName = options.TypeFaceName;
            tempTF.CharHeight = options.CharHeight;
            ann.SetTextFormat(0, false, tempTF);

            bool errORANDfound = false;
            // Symbols are measured in the symbol font, and brackets after switching the same note
            // to the bracket font. The brackets are skipped if any symbol measurement fails.
            if (!mainSymbol.CalculateWidthHeight(ref ntr, options.CharHeight))
            {
                errORANDfound = true;
            }
            else
            {
                foreach (SFSymbol sfsym in symbols)
                {
                    if (!sfsym.CalculateWidthHeight(ref ntr, options.CharHeight))
                    {
                        errORANDfound = true;
                        break;
                    }
                }
            }

            if (!errORANDfound)
            {
                tempTF.TypeFaceName = options.BracketTypeFaceName;
                tempTF.CharHeight = options.BracketCharHeight;
                ann.SetTextFormat(0, false, tempTF);

                if (!openBracket.ApplyNoteText(ntr))
                {
                    errORANDfound = true;
                }
                else if (!closeBracket.ApplyNoteText(ntr))
                {
                    errORANDfound = true;
                }
                else
                {
                    // If both these are zero, you may need to find scaling as well as a zero if drawing is different scale and font size
                    double aliasX = 0;
                    double aliasY = 0;
                    // Gap is half the character height. For example, 0.005 gives 0.0025.
                    gap = options.CharHeight / 2;

                    // The other aspect you may consider rather than checking the whole drawing is to look at the bounding
                    // box of the sheet and get the topLeft position and pass this in to the GetFormatProp.
                    // the X and Y would then be set to the topleft

                    // Now override the values with in the drawing format
                    double[] listO = sheet.GetProperties();
                    format = null;
                    // The starting x and y come from the format that matches the sheet properties.
                    // A missing format fails the measurement.
                    if (!options.GetFormatProp(listO, ref format))
                    {
                        errORANDfound = true;
                    }
                    else
                    {
                        aliasX = format.XPos;
                        aliasY = format.YPos;
                        if (!mainSymbol.SetPosition(ref aliasX, aliasY))
                        {
                            errORANDfound = true;
                        }
                        else
                        {
                            aliasX += gap;

                            if (!openBracket.PlaceAndAdvance(ref aliasX, aliasY, options.CharHeight))
                            {
                                errORANDfound = true;
                            }
                            else
                            {
                                // Update all bounding box hightWidths based on their similar hightwidths on the sketch
                                // They all progress in the same way from left to right
                                for (int sfh = 0; sfh < symbols.Count; sfh++)
                                {
                                    SFSymbol sf = symbols[sfh];
                                    // The main symbol was already advanced above, so it is skipped
                                    // here and each other symbol is advanced once, with a gap
                                    // after each.
                                    if (!sf.IsEqual(mainSymbol))
                                    {
                                        if (!sf.SetPosition(ref aliasX, aliasY))
                                        {
                                            errORANDfound = true;
                                            break;
                                        }
                                        // Move to the next aliasX position
                                        aliasX = aliasX + gap;
                                    }
                                }

                                if (!errORANDfound && !(closeBracket.PlaceAndAdvance(ref aliasX, aliasY, options.CharHeight)))
                                    errORANDfound = true;
                            }
                        }
                    }
                }
            }

            // And delete the big note

            ann = ntr.GetAnnotation();
            if (!ann.Select(false))
            {
                return false;
            }

            // Deletes only when the temporary note is the single selected object, so nothing else
            // on the sheet is removed.
            if (selectionMgr.GetSelectedObjectCount() != 1)
            {
                return false;
            }

            modelDoc.Extension.DeleteSelection2((int)swDeleteSelectionOptions_e.swDelete_Absorbed);

            if (errORANDfound)
                return false;

            return true;
        }
    }

}
