using System;

using SolidWorks.Interop.swconst;
using SolidWorks.Interop.sldworks;

namespace DraveTra.QuaviRen
{   //one translated note in the drawing

    public class TranslateItem
    {                       //one note or title block text
        private TranslateItemMode_e        mMode;
        private swAnnotationOwner_e        mOwnerType;
        private SolidWorks.Interop.sldworks.Annotation  mAnnotation;
        private string              mName;
        private string              mText;

        public TranslateItem(string name, string text, Annotation annotation)
        {
            //class defaults
            mMode           = TranslateItemMode_e.TranslateItemMode_Translate;
            mOwnerType      = swAnnotationOwner_e.swAnnotationOwner_DrawingView;      
            mAnnotation     = null;
            mName           = "";
            mText           = "";

            //save note name and text
            mName       = name; 
            mText       = text;

            //  save annoation and owner type
            mAnnotation     = annotation;
            // This requires a non-null annotation. The owner type always comes from it and
            // replaces the default set above.
            mOwnerType      = (swAnnotationOwner_e)mAnnotation.OwnerType;
        }

        /// <summary>
        /// The list box shows the note name through this method.
        /// </summary>
        public override string ToString()
        {   //used by listbox to override ToString()
            return mName;
        }

        //********************
        //* Public Properties
        //*******************
        public String                       Name           //name of note
        {   get { return mName; }
        }
        public TranslateItemMode_e          Mode           //Translated or do not translate mode
        {   set { mMode = value; }
            get { return mMode; }
        }

        public String                       Text           //text from note
        {   get { return mText; }
        }

        public Annotation                   Annotation //SolidWorks Note
        {   get { return mAnnotation; }
        }

        public swAnnotationOwner_e          OwnerType //is parent object of note of DrawingSheet or DrawingView
        {   get { return mOwnerType; }
        }

        public bool SetData(string data)
        {   //called to load note data saved in custom parameter
            //note data looks like this: OwnerType;Mode

            char[] split = { ';' };
            string[] strings = data.Split(split);
            // With fewer than two parts the item is left unchanged. Non-numeric parts make
            // Convert.ToInt16 throw rather than return false.
            if (strings.Length <2)
                return false;

            // This overwrites the owner type read from the annotation in the constructor with the
            // saved value.
            mOwnerType = (swAnnotationOwner_e)Convert.ToInt16(strings[0]);
            mMode      = (TranslateItemMode_e)Convert.ToInt16(strings[1]);

            switch (mMode)
            {   
                case TranslateItemMode_e.TranslateItemMode_DontTranslate:   break;
                case TranslateItemMode_e.TranslateItemMode_Translate:
                default:                                                    break;
            }
            
            return true;
        }
        /// <summary>
        /// For example, a note named Note12 produces "Note12;&lt;owner&gt;;&lt;mode&gt;;". The list
        /// SetData expects this field order.
        /// </summary>
        public string GetData()
        {   //called to save note data to custom parameter
            //note data looks like this: Name;OwnerType;Mode;

            string data ="";
            //name
            data = data + mName;

            //owner type
            data = data + ";" + ((int)mOwnerType).ToString();

            //mode
            data = data + ";" + ((int)mMode).ToString();
            // Both modes add a trailing ';'. Any other mode value gets no trailing ';'.
            switch (mMode)
            {   
                case TranslateItemMode_e.TranslateItemMode_DontTranslate:   data = data + ";"; break;
                case TranslateItemMode_e.TranslateItemMode_Translate:       data = data + ";"; break;
            }

            return data;
        }
    }


    public class TranslateItemList
    {   //holds TranslateItem - one item for each note in the drawing
        //Key = note (or title block) name
        //Value = TranslateItem for note (or title block)

        private System.Collections.Generic.SortedList<string, TranslateItem>      mTranslateItems;

        public TranslateItemList()
        {   //constructor
            // The SortedList keeps keys in order, so GetData writes items in key order whatever
            // the sheet order was. Keys are unique.
            mTranslateItems = new System.Collections.Generic.SortedList<string, TranslateItem>();
        }

        /// <summary>
        /// A duplicate key is not added. The item already stored is kept, and the method still
        /// returns true.
        /// </summary>
        private bool Add(string key, TranslateItem value)
        {   //called to add item to list
            if (!mTranslateItems.ContainsKey(key))
                mTranslateItems.Add(key, value);

            return true;
        }

        public bool ContainsKey(string key)
        {   //called to see if item with this key is in list
            return mTranslateItems.ContainsKey(key);
        }

        public string GetData()
        {   //called to get composite note data from all TranslateItem in the list
            //  the returned string will be saved in the custom parameter
            string strData = "";

            //  loop through all members and add saved data
            foreach (TranslateItem item in mTranslateItems.Values)
            {
                // Each item is written on its own line. The list SetData splits on this "\n".
                strData = strData + item.GetData() + "\n";
            }
            return strData;
        }

        /// <summary>
        /// The sheet that is active on entry is remembered because each sheet must be activated
        /// before its views can be read. On a normal finish that sheet is active again.
        /// </summary>
        public bool GetNotes(SolidWorks.Interop.sldworks.DrawingDoc drawingdoc)
        {   //called to create a translate list of all notes in the drawing
            //  Key    = name of note
            //  Value  = TranslateItem - the note and associated user interface

            Sheet      sheet          = (Sheet)drawingdoc.GetCurrentSheet();

            //  loop through all drawing sheets
            string[] sheets = (string[])drawingdoc.GetSheetNames();
            foreach (var item in sheets)
            {
                bool boolstatus = drawingdoc.ActivateSheet(item);
                //Did the sheet change?.
                if (!boolstatus)
                {
                    // When activation fails, the entry sheet is restored and this sheet's notes
                    // are skipped.
                    drawingdoc.ActivateSheet(sheet.GetName());
                    continue;
                }

                //  loop through all views on this sheet
                View                   view           = (View)drawingdoc.GetFirstView();            
                while (view != null)
                {
                    // The sheet itself appears as a view here, so title-block notes are collected
                    // through the same GetViewNotes call as view notes.
                    switch (view.Type)
                    {
                        case (int)swDrawingViewTypes_e.swDrawingSheet:
                        {   //drawing sheet
                            if (!GetViewNotes(view, drawingdoc))
                                return false;
                        } break;

                        default:
                        {   //drawing view
                            if (!GetViewNotes(view, drawingdoc))
                                return false;
                        } break;
                    }

                    //next view
                    view            = (View)view.GetNextView();
                }
            }
            //reactivate entry sheet 
            drawingdoc.ActivateSheet(sheet.GetName());


            return true;
        }

        private bool GetViewNotes(View view, DrawingDoc doc)
        {   //look at all the notes (including title block notes) for this view
            //  call GetNoteClean() for each note to remove special cases
            //  save name and note in TranslateItem Class

            string             text           = "";

            //look at all notes for this view
            Note               note           = (Note)view.GetFirstNote() as Note;
            while (note != null)
            {
                //get note and get ride of sybtle differences between notes
                if (!global::QuaviRen.NoteTextHelper.TryGetOwnerName(note, out text))
                    return false;

                // Notes whose text is shorter than two characters are not offered for translation.
                if (global::QuaviRen.NoteTextHelper.GetLinkedText(note).Length>1)
                {   //add this note to the list
                    // The cleaned name from GetNoteClean is the list key, not the raw note name.
                    // This lets notes with slightly different raw names map to the same key.
                    TranslateItem item = new TranslateItem(text, global::QuaviRen.NoteTextHelper.GetLinkedText(note), (Annotation)note.GetAnnotation() as Annotation);
                    if (!Add(item.Name, item))
                    {   //see if there is more than one note with the same name

                        //make this name unique        
                        if (!SetUniqueNoteName(ref note))
                            return false;

                        //get the note name
                        if (!global::QuaviRen.NoteTextHelper.TryGetOwnerName(note, out text))
                            return false;

                        //make unique note
                        TranslateItem item2 = new TranslateItem(text, global::QuaviRen.NoteTextHelper.GetLinkedText(note), (Annotation)note.GetAnnotation() as Annotation);
                        if (!Add(item2.Name, item2))
                            return false;
                    }
                }   

                //get next note
                note = (Note)note.GetNext() as Note;
            }
            return true;
        }

        public TranslateItem GetValue(string key)
        {   //called to get item from list that has a given key
            // This throws KeyNotFoundException when the key is absent. Call ContainsKey first.
            return mTranslateItems[key];
        }

        /// <summary>
        /// The base name is every character before the first digit, so "DetailItem12" becomes
        /// "DetailItem". The method then tries "DetailItem1", "DetailItem2" and so on. It returns
        /// only once SetName accepts a name.
        /// </summary>
        private bool SetUniqueNoteName(ref Note note)
        {   //called to change the name of a note that is the same as another note that is already in the translate list
            string notename     = note.GetName();

            char[] chars        = notename.ToCharArray();
            string basename     = "";
            int i;

            //get base name
            for (i = 0; i < notename.Length; i++)
            {
                if (chars[i] >= '0' && chars[i] <= '9')
                    break;
                basename += chars[i];
            }

            //make it unique
            i               = 1;
            bool boolstatus = false;

            while (!boolstatus)
            {
                // The loop has no upper bound. It runs until SetName returns true.
                boolstatus = note.SetName(basename + (i++).ToString());
            }

            return true;
        }

        /// <summary>
        /// Each line has the form Name;OwnerType;Mode; as written by GetData. The name ends at the
        /// first ';', so a note name must not contain ';'. Lines for notes that are not in the list
        /// are ignored, so settings for deleted notes are dropped silently.
        /// </summary>
        public bool SetData(string data)
        {   //called with data read from custom parameter
            //permits user to "remember" checkbox for a number of translated notes

            char[] split = {'\n'};
            string[] strings = data.Split(split);
            
            foreach (var i in strings)
            {   //example: Note12;OwnerType;Mode;
                int j = i.IndexOf(';');
                // This skips the empty line after the final "\n", and also skips lines that begin
                // with ';' because they have no name.
                if (j > 0)

                {
                    string strname              = i.Substring(0, j);
                    if (mTranslateItems.ContainsKey(strname))
                    {
                        TranslateItem   item    = mTranslateItems[strname];
                        // For example, "Note12;0;1;" passes "0;1;" to the item. Splitting that
                        // gives "0", "1" and "", which meets the two-part minimum.
                        string             strdata = i.Substring(j+1);
                        item.SetData(strdata);
                    }
                }
            }
            return true;
        }
    }
}
