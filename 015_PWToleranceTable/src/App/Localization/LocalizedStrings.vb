Namespace App.Localization
''' <summary>
''' DebuggerNonUserCode makes the debugger step over these members, so a breakpoint is needed here
''' to stop inside a getter.
''' </summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"), _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
Friend Class LocalizedStrings

    ''' <summary>
    ''' This stays Nothing until ResourceManager is first read.
    ''' </summary>
    Private Shared resourceMan As Global.System.Resources.ResourceManager

    ''' <summary>
    ''' This stays Nothing unless Culture is set; Nothing means the current UI culture is used.
    ''' </summary>
    Private Shared resourceCulture As Global.System.Globalization.CultureInfo

    ''' <summary>
    ''' Every member is shared, so the constructor may never be called; the suppression keeps that
    ''' from being reported.
    ''' </summary>
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Friend Sub New()
        ' This runs only when an instance is constructed. The shared members below never create
        ' one, so reading a text or setting Culture does not trigger this call.
        Bootstrap.Bootstrapper.Initialize()
    End Sub

    ''' <summary>
    ''' The Advanced state hides ResourceManager and Culture from default IntelliSense lists, but
    ''' both stay callable from the add-in.
    ''' </summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            ' The manager is created on the first access and then reused. Every text property
            ' below goes through this getter, so no resources are loaded until the first text is
            ' requested.
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                ' The manager is tied to this class's assembly, so texts are read from that
                ' assembly and its satellite assemblies for the requested culture. The base name
                ' passed here must match the embedded resource name exactly. A mismatch does not
                ' fail at this point, but every later GetString throws
                ' MissingManifestResourceException.
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager(sVGoPdE40HxWTGkdot.StringDecoder.GetString(0), GetType(LocalizedStrings).Assembly)
                ' The field is set only after the constructor returns. If building the manager
                ' throws, the field stays Nothing and the next text request tries the creation
                ' again instead of reusing a partly built object.
                resourceMan = temp
            End If
            ' The field is never reset anywhere in this class, so the base name chosen on the
            ' first access stays in use for the rest of the process.
            Return resourceMan
        End Get
    End Property

    ''' <summary>
    ''' Reading or setting Culture never touches ResourceManager, so picking a language before any
    ''' text is read does not load resources early.
    ''' </summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
        Get
            ' Nothing is the initial value, and it makes every lookup use the calling thread's
            ' CurrentUICulture.
            Return resourceCulture
        End Get
        Set(ByVal value As Global.System.Globalization.CultureInfo)
            ' This value is shared, so setting it changes the language of every later lookup in
            ' the add-in, not only those for one form or page. Texts already read and assigned to
            ' controls keep the language they were read in.
            resourceCulture = value
        End Set
    End Property

    ''' <summary>
    ''' First of eight line-option texts, with suffixes 0 to 7. Each getter passes its own index to
    ''' the decoder, and that index alone decides which resource entry is read. A getter copied
    ''' without changing its index returns the same text as the original.
    ''' </summary>
    Friend Shared ReadOnly Property COMBOBOXITEMLINE0() As String
        Get
            ' GetString returns Nothing when the key is found in neither the requested culture,
            ' its parent cultures nor the neutral resources, so callers that concatenate or
            ' display the result must cope with Nothing. With Culture set to de-AT, the lookup
            ' tries de-AT first, then de, then the neutral resources.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(56), resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' The eight line options are separate members rather than an indexed list. A caller filling a
    ''' list by position must name each property, and a ninth option needs both a new property and a
    ''' new resource entry.
    ''' </summary>
    Friend Shared ReadOnly Property COMBOBOXITEMLINE1() As String
        Get
            ' The index here differs from its neighbours only so that it selects another entry.
            ' Changing the number changes which text appears in this slot of the line options.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(94), resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' A translation may leave out single line options. Each missing one falls back on its own, so
    ''' one list can show texts from two languages.
    ''' </summary>
    Friend Shared ReadOnly Property COMBOBOXITEMLINE2() As String
        Get
            ' The decoder runs on every read of this property, not once. ResourceManager caches
            ' the loaded resource sets per culture, but the key itself is rebuilt each time.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(132), resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' Member order has no effect on lookup. Moving this property elsewhere in the class is
    ''' harmless as long as it keeps its index.
    ''' </summary>
    Friend Shared ReadOnly Property COMBOBOXITEMLINE3() As String
        Get
            ' The key is computed at run time, so the compiler cannot check it against the
            ' resource file. A wrong index only shows up as a wrong or missing text when the
            ' program runs.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(170), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property COMBOBOXITEMLINE4() As String
        Get
            ' Lookup uses the ResourceManager's default case-sensitive matching. The key produced
            ' for this index must match the entry name letter for letter.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(208), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property COMBOBOXITEMLINE5() As String
        Get
            ' If the entry under this key holds something other than a string, GetString throws
            ' InvalidOperationException instead of converting it.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(246), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property COMBOBOXITEMLINE6() As String
        Get
            ' The field resourceCulture is passed directly, not the Culture property, so the
            ' Culture getter plays no part in this lookup.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(284), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property COMBOBOXITEMLINE7() As String
        Get
            ' This is the last of the line options. Every index in the class is distinct, rises in
            ' member order, and differs from the one used for the base name.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(322), resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' The result can be Nothing, as with every getter here, so callers that build a message around
    ''' it must allow for a missing entry.
    ''' </summary>
    Friend Shared ReadOnly Property ERROR_SWVERSION() As String
        Get
            ' The stored text is returned exactly as found. Any values a message needs are added
            ' by the caller, not here.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(360), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property ERRORPDF() As String
        Get
            ' With Culture left as Nothing, each call uses the UI culture of whichever thread
            ' reads it. A read on a worker thread with another UI culture can therefore return
            ' another language.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(394), resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' The file-type texts are looked up in two different ways: this one through the decoder, and
    ''' EXTDRW further down through a literal key. Each must be maintained its own way.
    ''' </summary>
    Friend Shared ReadOnly Property EXTPDF() As String
        Get
            ' A satellite assembly for a culture is searched for on the first lookup in that
            ' culture, not when the manager is created. That first lookup may therefore take
            ' longer than later ones.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(414), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_FILTER_TEMPLATE() As String
        Get
            ' If the decoder returned Nothing for an index, GetString would throw
            ' ArgumentNullException rather than return Nothing.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(430), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_GETFILENAME_CAPTION() As String
        Get
            ' Texts here are read-only. Only a change of Culture, or a different resource file,
            ' alters what this getter returns.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(472), resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' The members are Friend, so only code in the same assembly can read these texts.
    ''' </summary>
    Friend Shared ReadOnly Property IDS_MENU_HINT() As String
        Get
            ' The hint and the matching toolbar texts further down are separate entries, so
            ' changing one does not change the others.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(522), resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' Every caption/tip pair from here on reads two separate entries. A translation may supply a
    ''' caption without its tip, and the tip then falls back to a parent culture or the neutral
    ''' text.
    ''' </summary>
    Friend Shared ReadOnly Property IDS_PMP_ANALYSEHOLECALLOUTS_CAPTION() As String
        Get
            ' A caption text can differ in length between languages. Whatever control shows it has
            ' to be sized for the longest translation, not for the neutral text.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(552), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_ANALYSEHOLECALLOUTS_TIP() As String
        Get
            ' The tip is read only when this getter runs. Assigning it to a control once keeps
            ' that language even after Culture changes later.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(626), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_ANALYSESHEET_CAPTION() As String
        Get
            ' The caption's index lies directly before its tip's in the order of indices, but
            ' nothing in the lookup depends on the two being adjacent.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(692), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_ANALYSESHEET_TIP() As String
        Get
            ' A Nothing result here leaves a tooltip empty rather than raising an error, if the
            ' caller assigns it directly.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(752), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_AUTOOPEN_CAPTION() As String
        Get
            ' The key comes from the decoder, not from the property name. Renaming this property
            ' does not change which entry it reads.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(804), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_AUTOOPEN_TIP() As String
        Get
            ' This getter, like the others, holds no state of its own. Two reads in the same
            ' culture give equal strings unless the resources change.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(856), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_AUTOSAVE_CAPTION() As String
        Get
            ' The first read of any text in the process creates the shared manager, so whichever
            ' getter runs first pays that cost.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(900), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_AUTOSAVE_TIP() As String
        Get
            ' Fallback happens per key, so this tip may come from the neutral resources while its
            ' caption comes from a culture-specific one.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(952), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_BORDERLINES_CAPTION() As String
        Get
            ' Captions and tips for the border, grid and corner options follow the same
            ' caption-then-tip pattern, each with its own index.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(996), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_BORDERLINES_TIP() As String
        Get
            ' As elsewhere, a missing entry in every culture and in the neutral resources returns
            ' Nothing, not an empty string.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(1054), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_BOTTOMLEFT_CAPTION() As String
        Get
            ' The four corner options (bottom-left, bottom-right, top-left, top-right) are not
            ' grouped in code. Each has its own two getters, and their order follows the
            ' alphabetical member order.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(1104), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_BOTTOMLEFT_TIP() As String
        Get
            ' Setting Culture between reading a caption and its tip would give them different
            ' languages, because each read uses the culture current at that moment.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(1160), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_BOTTOMRIGHT_CAPTION() As String
        Get
            ' GetString looks in the requested culture first. A culture set to one without its own
            ' satellite assembly gets the parent or neutral text.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(1208), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_BOTTOMRIGHT_TIP() As String
        Get
            ' The text is not trimmed or otherwise changed here. Any spacing in the resource entry
            ' reaches the control as stored.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(1266), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_BROWSEFORTEMPLATE_CAPTION() As String
        Get
            ' A lookup in a culture without a matching satellite assembly falls back quietly; it
            ' does not raise an exception here.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(1316), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_BROWSEFORTEMPLATE_TIP() As String
        Get
            ' Passing a fixed CultureInfo through Culture makes this lookup independent of the
            ' thread's UI culture.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(1386), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_COMBO1_CAPTION() As String
        Get
            ' The numeric suffix in names such as COMBO1 or LIST1 is part of the name only. It
            ' plays no part in choosing the entry.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(1448), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_COMBO1_TIP() As String
        Get
            ' Reading this tip does not read its caption or any other entry; each property does
            ' exactly one lookup.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(1496), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_DELETEDECIMALZEROES_CAPTION() As String
        Get
            ' Neither lookup checks that the caption and tip of a pair exist together. A resource
            ' file missing one of them still works for the other.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(1536), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_DELETEDECIMALZEROES_TIP() As String
        Get
            ' If the manager's base name does not match the embedded resource, this call throws,
            ' as every lookup here does.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(1610), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_GRIDLINES_CAPTION() As String
        Get
            ' The result comes from whichever culture in the fallback chain first has the key, not
            ' necessarily the requested one.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(1676), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_GRIDLINES_TIP() As String
        Get
            ' No caching happens at the property level. A new Culture value takes effect on the
            ' very next read of this tip.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(1730), resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' The three group titles are three independent entries, each read through its own index.
    ''' </summary>
    Friend Shared ReadOnly Property IDS_PMP_GROUP1_TITLE() As String
        Get
            ' A missing title returns Nothing. A group box given Nothing for its text shows no
            ' title rather than failing.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(1776), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_GROUP2_TITLE() As String
        Get
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(1820), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_GROUP3_TITLE() As String
        Get
            ' The third title's key differs from the first two only through its index, so all
            ' three can be translated separately.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(1864), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_LABEL1_CAPTION() As String
        Get
            ' This label has a caption entry only; no matching tip getter exists for it in this
            ' class.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(1908), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_LIST1_CAPTION() As String
        Get
            ' The list caption and its tip are two lookups, and callers that show both read this
            ' class twice.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(1956), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_LIST1_TIP() As String
        Get
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(2002), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_NUM1_CAPTION() As String
        Get
            ' The NUM1 texts follow the same caption/tip scheme, each with its own decoder index.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(2040), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_NUM1_TIP() As String
        Get
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(2084), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_SELECTION1_CAPTION() As String
        Get
            ' Entries under keys that no property here reads are never looked up by this class.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(2120), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_SELECTION1_TIP() As String
        Get
            ' As with all tips, a Nothing result here is passed straight through to the caller.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(2176), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_SHOWTABLEERRORS_CAPTION() As String
        Get
            ' A translation can replace this caption without touching the tip, because the two are
            ' separate resource entries.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(2224), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_SHOWTABLEERRORS_TIP() As String
        Get
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(2290), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_SORTORDERDOWN_CAPTION() As String
        Get
            ' The sort options are two separate caption/tip pairs, one per direction, so each of
            ' the four texts can be translated separately.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(2348), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_SORTORDERDOWN_TIP() As String
        Get
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(2410), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_SORTORDERUP_CAPTION() As String
        Get
            ' The upward sort caption is independent of the downward one. The two are never read
            ' together by this class.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(2464), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_SORTORDERUP_TIP() As String
        Get
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(2522), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_TEMPLATEPATH_CAPTION() As String
        Get
            ' The template path caption and tip, like the other pairs, fall back to the neutral
            ' resources one at a time.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(2572), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_TEMPLATEPATH_TIP() As String
        Get
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(2632), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_TITLE() As String
        Get
            ' The page title is a single entry with no matching tip.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(2684), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_TOPLEFT_CAPTION() As String
        Get
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(2714), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_TOPLEFT_TIP() As String
        Get
            ' Corner texts that a culture lacks come from its parent culture before the neutral
            ' resources are tried.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(2764), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_TOPRIGHT_CAPTION() As String
        Get
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(2806), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_TOPRIGHT_TIP() As String
        Get
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(2858), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_USEANCHOR_CAPTION() As String
        Get
            ' This caption and its tip are read only when accessed, and nothing here reads them in
            ' advance.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(2902), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_USEANCHOR_TIP() As String
        Get
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(2956), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_USEDIAMETERRADIUSBEFOREDIM_CAPTION() As String
        Get
            ' A long text in a translation is returned in full; nothing here shortens it to fit a
            ' control.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(3002), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_USEDIAMETERRADIUSBEFOREDIM_TIP() As String
        Get
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(3090), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_USEMICROMETER_CAPTION() As String
        Get
            ' The caption and its tip must both exist in the neutral resources for every language
            ' to show them.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(3170), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PMP_USEMICROMETER_TIP() As String
        Get
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(3232), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_PROJNAME() As String
        Get
            ' This single entry is read like the others, with the same fallback and the same
            ' Nothing on a miss.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(3286), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_RMB_ITEM() As String
        Get
            ' The RMB texts are three separate keys. A menu built from them reads each one when it
            ' needs it.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(3314), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_RMB_MENU() As String
        Get
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(3342), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_RMB_MENUUPDATE() As String
        Get
            ' This update entry is independent of the menu and item entries above it.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(3370), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_TOOLBAR_CALLBACK0() As String
        Get
            ' The toolbar texts come in groups (callback, enable, hint, tip), but each group
            ' member is a separate lookup.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(3410), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_TOOLBAR_DELETE_CALLBACK() As String
        Get
            ' The delete group has four entries, and each one falls back on its own.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(3456), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_TOOLBAR_DELETE_ENABLE() As String
        Get
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(3514), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_TOOLBAR_DELETE_HINT() As String
        Get
            ' The hint and the tip for the same button are different keys, and a caller may show
            ' them in different places.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(3568), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_TOOLBAR_DELETE_TIP() As String
        Get
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(3618), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_TOOLBAR_ENABLE0() As String
        Get
            ' The index order here follows the member names, not the toolbar layout.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(3666), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_TOOLBAR_HINT0() As String
        Get
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(3708), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_TOOLBAR_PMPCALLBACK() As String
        Get
            ' The PMP toolbar entries repeat the callback, enable, hint and tip grouping under
            ' their own indices.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(3746), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_TOOLBAR_PMPENABLE() As String
        Get
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(3796), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_TOOLBAR_PMPHINT() As String
        Get
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(3842), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_TOOLBAR_PMPTIP() As String
        Get
            ' If a culture supplies only some of the PMP toolbar texts, the rest come from the
            ' neutral resources.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(3884), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_TOOLBAR_TIP0() As String
        Get
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(3924), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_TOOLBAR_TITLE() As String
        Get
            ' The toolbar title is one entry. A change of Culture shows up in it only when it is
            ' read again.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(3960), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_TOOLBAR_UPDATE_CALLBACK() As String
        Get
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(3998), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_TOOLBAR_UPDATE_ENABLE() As String
        Get
            ' The update group mirrors the delete group's four keys, each read separately.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(4056), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_TOOLBAR_UPDATE_HINT() As String
        Get
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(4110), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property IDS_TOOLBAR_UPDATE_TIP() As String
        Get
            ' The last decoder-based toolbar entry follows the same single-lookup pattern as the
            ' rest.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(4160), resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' The four INPUTDIA texts are read independently, each with its own index. A culture can
    ''' supply some of them and fall back to the neutral resources for the others.
    ''' </summary>
    Friend Shared ReadOnly Property INPUTDIANM() As String
        Get
            ' The NM, OA, TITLE and UA texts need not come from the same culture, because each
            ' falls back separately.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(4208), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property INPUTDIAOA() As String
        Get
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(4232), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property INPUTDIATITLE() As String
        Get
            ' The dialog title is read only when this getter runs. A dialog that stays open does
            ' not update its title when Culture changes.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(4256), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property INPUTDIAUA() As String
        Get
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(4286), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MENUHELP() As String
        Get
            ' The two menu entries here are separate keys, read one at a time.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(4310), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MENULICENSE() As String
        Get
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(4330), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MESSAGEINVALID() As String
        Get
            ' The two invalid-message entries are distinct keys, and either may be missing without
            ' affecting the other.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(4356), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MESSAGEISINVALID() As String
        Get
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(4388), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MESSAGENENN() As String
        Get
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(4424), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MSGQUICKVIEWMODEACTIVE() As String
        Get
            ' A message read from here is returned without any values filled in. Whatever the
            ' message needs is added by the caller.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(4450), resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' These message names are not in numeric order, and the suffix numbers have no link to the
    ''' decoder index passed below. Only that index selects the entry.
    ''' </summary>
    Friend Shared ReadOnly Property MSGSTRING14() As String
        Get
            ' The key for this message comes from the decoder, so searching the source for the
            ' name will not find the entry.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(4498), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MSGSTRING3() As String
        Get
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(4524), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MSGSTRINGS10() As String
        Get
            ' The names MSGSTRINGS and MSGSTRING differ by one letter but select entries only
            ' through their indices.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(4548), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MSGSTRINGS13() As String
        Get
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(4576), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MSGSTRINGS4() As String
        Get
            ' This is the last entry read through the decoder; the getters below use plain keys.
            Return ResourceManager.GetString(sVGoPdE40HxWTGkdot.StringDecoder.GetString(4604), resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property CHOOSE_DIMENSION() As String
        Get
            ' From here on the key is a literal equal to the property name. Renaming the resource
            ' entry needs an edit of this string as well, and the compiler cannot catch a
            ' mismatch.
            Return ResourceManager.GetString("CHOOSE_DIMENSION", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DELETETOLTAB() As String
        Get
            ' Literal keys are matched case-sensitively, so changing only the case of the entry
            ' name breaks this lookup.
            Return ResourceManager.GetString("DELETETOLTAB", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DRAWING_VIEW() As String
        Get
            ' This getter goes through the same shared manager and culture as the decoder-based
            ' ones, so Culture affects both kinds alike.
            Return ResourceManager.GetString("DRAWING_VIEW", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property EXTDRW() As String
        Get
            ' Unlike EXTPDF, this extension text uses a readable key. A search of the source finds
            ' where it is read.
            Return ResourceManager.GetString("EXTDRW", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MEASURE_RECTIFIED() As String
        Get
            ' A missing key here returns Nothing, the same as for the decoder-based getters.
            Return ResourceManager.GetString("MEASURE_RECTIFIED", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property SELECT_DIMENSION() As String
        Get
            ' The selection prompts are two separate keys, and either may be missing without
            ' affecting the other.
            Return ResourceManager.GetString("SELECT_DIMENSION", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property SELECT_DRAWING() As String
        Get
            ' Adding a text in this style needs only a new resource entry and a getter whose
            ' literal key matches it.
            Return ResourceManager.GetString("SELECT_DRAWING", resourceCulture)
        End Get
    End Property
End Class
End Namespace
