' Runs a tolerance workflow on the active SolidWorks part. CollectDimensions walks every feature's
' display dimensions, reads each dimension's tolerance into a cMidDimPara record and keeps the
' records in m_colMidDimPara, tagging dimensions that belong to holes, rotations, patterns or weld
' fillets. The flag, selection and feature-name methods all work on that same collection, so
' CollectDimensions must run first. SetDimensionToToleranceValues creates or reuses a per-mode
' configuration, moves each untagged dimension to its minimum, middle, maximum or a percentage
' point of its tolerance, rebuilds the tolerance around the new value and can log each change
' through template text. DeleteConfigurations removes those configurations again, recognising them
' by the same name markers, and a silent batch flag suppresses the message boxes this class shows.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swspconst
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swcommands
Imports PWToleranceTable
Imports DraveTraLibrary
Imports DraveTraLibrary.Resources
Imports DraveTraLibrary.Interface
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports PWToleranceAssistant.My.Resources
Imports PWToleranceAssistant.DraveTra.GeneralToleranceTables
Imports System.Globalization

Namespace DraveTra.PWToleranceAssistant.Kernel
    Public Class cTolTool

        Public Const REGPATH_PWTOLASSIST As String = "SOFTWARE" & "\" &
                                                     "DraveTra" & "\" &
                                                     "PWTools" & "\" &
                                                     "PWToleranceAssistant"
        Public Const HELP_FILENAME As String = "PTToleranceAssistant_Hilfe.pdf"

        '====================================================================================
        Private boolean_silent_batch_mode As Boolean = False

        '====================================================================================
        'to ermitteln: dirkete Ausführung in SW oder aus event rein 
        Private m_swapp As SldWorks

        '====================================================================================
        Private myOptions As cOptions

        '====================================================================================
        'Flag ob ich Lizenziert bin
        Private m_boolean_License As Boolean = False

        ''' <summary>
        ''' Created first in SetSolidworksApplicationObject, because the beta check, the license
        ''' checks, the options object and the version placeholders in log templates all go through
        ''' it via the read-only property below.
        ''' </summary>
        Private m_DraveTra_Library As IDraveTraLibrary = Nothing

        ''' <summary>
        ''' Tolerance-table engine used only for fit tolerances:
        ''' configureDimensionPropertiesLocalname asks it to render a fit dimension, and the numeric
        ''' limits are parsed from the text it returns.
        ''' </summary>
        Private m_DraveTra_TolTable As PWToleranceTable.DraveTra.PWToleranceTable.Kernel.cTolTab = Nothing

        '====================================================================================
        Private _generaltoltables As cGeneralTolTables = Nothing


        '===================================================================
        'Collection mit Dimensionen die behandelt werden sollen
        Private m_colMidDimPara As Collection = Nothing


#Region " Modul Konstrukor "
        ''' <summary>
        ''' Modul Konstruktor
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New(Optional ByVal silent_batch_mode As Boolean = False)

            ' Both constructors funnel into SetSolidworksApplicationObject; this overload passes
            ' Nothing as the application object, and that same Nothing is what the helper library
            ' and the table engine receive.
            SetSolidworksApplicationObject(Nothing, silent_batch_mode)

        End Sub

        ''' <summary>
        ''' Modul Konstruktor
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New(ByVal swapp As ISldWorks, Optional ByVal silent_batch_mode As Boolean = False)

            ' Same initialisation as the parameterless overload, with the given application object
            ' stored in m_swapp and handed on to the helper library and the table engine.
            SetSolidworksApplicationObject(swapp, silent_batch_mode)

        End Sub

        ''' <summary>
        ''' The order of steps matters. The helper library is built first because the beta check,
        ''' the license check and cOptions depend on it. The table engine comes next, and the
        ''' general-tolerance tables come last because they are created from option values read
        ''' here. Every Catch only rethrows, so a library failure, a beta build or unreadable
        ''' settings make the constructor itself throw, and no half-built instance reaches the
        ''' caller.
        ''' </summary>
        Private Sub SetSolidworksApplicationObject(ByVal o As ISldWorks, ByVal s As Boolean)

            '====================================================================================
            m_swapp = o
            ' Stored before any other step so that later steps and every message-box call in the
            ' class can consult it.
            boolean_silent_batch_mode = s
            '====================================================================================
            '= DraveTra Library initialisieren
            '= Libararby Laden und Parameter überreichen

            'Assembly version
            Dim assembly_version As System.Reflection.AssemblyInformationalVersionAttribute() = CType(System.Reflection.Assembly.GetExecutingAssembly().GetCustomAttributes(GetType(System.Reflection.AssemblyInformationalVersionAttribute), False), System.Reflection.AssemblyInformationalVersionAttribute())
            ' Stays empty when the assembly carries no informational-version attribute, which
            ' makes the Contains check below fall back to the numeric assembly version.
            Dim str_assembly_version As String = ""
            ' GetCustomAttributes returns an empty array rather than Nothing when the attribute is
            ' absent, so the length test is enough to avoid indexing past the end.
            If assembly_version.Length > 0 Then
                str_assembly_version = assembly_version(0).InformationalVersion
            End If


            ' The product name is the assembly name plus " V" and the major version number; for
            ' example, an assembly with major version 3 yields its name followed by " V3".
            Dim str_productname As String = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name & " V" & System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Major.ToString()
            ' An informational version containing a dot, such as 3.2.1, is used as it is. A value
            ' without a dot, or no attribute at all, falls back to the full assembly Version, such
            ' as 3.2.0.0. IIf evaluates both branches and returns Object, which is converted to
            ' String here.
            Dim str_productversion As String = IIf(str_assembly_version.Contains("."), str_assembly_version, System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString())
            ' The assembly name, a space and the product version chosen above; the library keeps
            ' this string, and log templates later receive it through ProductVersionString.
            Dim str_productversionstring As String = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name & " " & str_productversion
            ' True for every UI culture other than de-DE; it is passed to the library constructor
            ' as its second argument.
            Dim b As Boolean = Not My.Application.Culture.Name = "de-DE"
            ' Resource folder beside the executing assembly, always ending in a backslash so that
            ' file names can be appended directly.
            Dim pfad As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) & "\Resources\"
            Try
                ' A failure while constructing the library is rethrown by the Catch below, which
                ' aborts construction before any license or options state exists.
                m_DraveTra_Library = New cDraveTraLibrary(m_swapp, b, str_productname, str_productversion, str_productversionstring, pfad, "")


                'Informieren, Version auf Beta prüfen, 31.07.2020
                Dim beta As Boolean = False
                ' The beta flag is acted on only when IsBetaVersion itself reports success. A beta
                ' build throws an exception made of the version string plus a resource text, and
                ' that exception ends construction.
                If GetDraveTraLibrary.IsBetaVersion(beta) Then
                    If beta Then '18.05.2021, "Versionsinfo...
                        Throw New Exception(str_productversionstring & " " & Resources.str_info_beta_5)
                    End If

                End If


                'License prüfen, nur prüfen ob gültige Lizenz vorhanden, noch keine Meldung, 31.07.2020
                Dim licensemessage As String = ""
                ' A silent check at startup: the result only seeds m_boolean_License, and
                ' licensemessage is discarded, so no license dialog or message appears during
                ' construction.
                m_boolean_License = GetDraveTraLibrary.CheckForLicenseSilent(licensemessage)


            Catch ex As Exception
                Throw
            End Try

            '====================================================================================
            '= TolTable initialisieren 
            Try
                ' The silent flag is forwarded, so the table engine follows the same no-dialog
                ' rule as this class.
                m_DraveTra_TolTable = New PWToleranceTable.DraveTra.PWToleranceTable.Kernel.cTolTab(m_swapp, s, True)
            Catch ex As Exception
                Throw
            End Try

            '====================================================================================
            '= allgemeine Einstellungen bearbeiten / lesen
            Try
                ' Options are bound to the helper library and read at once. The general-tolerance
                ' tables built right after take their data folder, and the standards and classes
                ' for linear, radius/chamfer and angular tolerances, from these freshly read
                ' options. A later change to the options reaches the tables only through the Init
                ' call in SetDimensionToToleranceValues.
                myOptions = New cOptions(m_DraveTra_Library)
                myOptions.readsettings("")

                '====================================================================================
                '= Klasse zum Ermitteln der Allgemeintoleranzen anlegen und initialisieren
                _generaltoltables = New cGeneralTolTables(myOptions.OptDataFolder, myOptions.OptGenTolLinear, myOptions.OptGenTolLinClass, myOptions.OptGenTolRadChamfer, myOptions.OptGenTolRadChamferClass, myOptions.OptGenTolAngular, myOptions.OptGenTolAngClass)

            Catch ex As Exception
                Throw
            End Try

        End Sub

#End Region

        '====================================================================================
        '= Lese Eigenschaft für PowerToltab beibehalten auch bei DraveTra_Library Konstanten	
        ReadOnly Property GetDraveTraLibrary() As IDraveTraLibrary
            Get
                ' Never Nothing on a constructed instance, because a failed library creation makes
                ' the constructor throw before the object is returned.
                Return m_DraveTra_Library
            End Get
        End Property

        Public ReadOnly Property GetOptions() As cOptions
            Get
                ' The options object read at construction. The configuration-name check and every
                ' tolerance run read it live, so changes made through this reference affect the
                ' next call without a re-read.
                Return myOptions
            End Get
        End Property

        Property getgeneraltoltables() As cGeneralTolTables
            Get
                ' Replaceable general-tolerance lookup. SetDimensionToToleranceValues
                ' re-initialises whatever instance is set here from the current options before
                ' each lookup for a dimension that has no tolerance of its own.
                Return _generaltoltables
            End Get
            Set(ByVal value As cGeneralTolTables)
                _generaltoltables = value
            End Set
        End Property


        Public ReadOnly Property IsLicensed() As Boolean
            Get
                ' Cached license state. While it is False, SetDimensionToToleranceValues counts
                ' the records it handles and stops after six.
                Return m_boolean_License
            End Get

        End Property

        'Neu, 02.05.2020
        Public Function InitAndCheckValidLicense(ByRef err_msg As String) As Boolean

            ' A cached True returns before the library is asked again, so a licensed object never
            ' re-validates. err_msg is cleared first, so a cached success always comes back with
            ' an empty message.
            Dim bvalid As Boolean = False
            err_msg = ""
            If m_boolean_License = True Then
                Return m_boolean_License
            End If
            ' Reached only while unlicensed. The library's full check may fill err_msg, and its
            ' result becomes the new cached state.
            m_boolean_License = GetDraveTraLibrary.CheckForLicense(err_msg)
            bvalid = m_boolean_License

            Return bvalid

        End Function


        ''' <summary>
        ''' Aufruf Lizenzform
        ''' </summary>
        ''' <param name="err_msg"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function ShowLicense(ByRef err_msg As String) As Boolean

            ' In silent batch mode no license form is shown and the cached flag is returned
            ' unchanged. Otherwise the form's result replaces the cached flag, so a form that
            ' reports failure turns an earlier True into False.
            Dim bvalid As Boolean = False
            ' Update Flag
            ' Prüfen auf gültige Lizenz, keine dynamischen Befehle mehr, 25.03.2021
            If (Not boolean_silent_batch_mode) Then 'Wenn im silent Modus, keine Abfrage licenseschlüssel
                m_boolean_License = GetDraveTraLibrary.ShowLicenseForm(err_msg)

            End If
            bvalid = m_boolean_License

            Return bvalid

        End Function

        ''------------------------------------------------------------------------------------------------
        'löscht alle Konfigurationen, defininiert durch die Einträge Suffix
        Public Sub DeleteConfigurations()

            ' Works on whatever document is active. Unlike CollectDimensions, this method does not
            ' limit itself to part documents; with no active document it simply returns.
            Dim swmodel As ModelDoc2 = m_swapp.ActiveDoc
            Dim i As Integer = 0

            '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            'Check no document opened
            If IsNothing(swmodel) Then
                Return
            End If

            ' A view-only document cannot be changed, so the method stops; the user is told why
            ' only outside batch mode.
            If swmodel.IsOpenedViewOnly Then
                If Not boolean_silent_batch_mode Then
                    m_swapp.SendMsgToUser2(Resources.loadpart_as_view_only, swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbOk)
                End If
                Return
            End If
            '== set new active configuration
            setnewactivconfiguration(swmodel)


            '--------------------------------------------
            'alle Konfis löschen die den suffix enthalten!!!
            Dim configname As String()

            'Confignamen ermitteln
            configname = swmodel.GetConfigurationNames

            '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            'alle Konfigurationen durchlaufen und löschen
            swmodel.ClearSelection2(True)
            ' The active configuration has already been moved off any tolerance configuration,
            ' because the active one cannot be deleted. The name list read above still includes
            ' every configuration, including the one that was active before.
            Dim i_counter_configuration_deletions As Integer = 0
            ' Each configuration whose name the marker check accepts is added to a single
            ' selection, and the counter records how many Select2 calls succeeded. For example,
            ' with Default plus two generated names, two entries are selected.
            For i = 0 To UBound(configname)
                '== Dimension bei Bedarf löschen! Alle Konfigurationen, z.B. mit [suffix]min,[suffix]mid,[suffix]max ing., z.B. 28.03.2022
                If Me.boolean_check_configuration_name(configname(i)) Then
                    ' Select2 with append set to True keeps earlier selections, so all matches are
                    ' deleted together by one DeleteSelection call.
                    If CType(swmodel.GetConfigurationByName(configname(i)), Configuration).Select2(True, Nothing) Then
                        i_counter_configuration_deletions = i_counter_configuration_deletions + 1
                    End If

                End If
            Next
            ' DeleteSelection runs only when something was selected, so a document without
            ' tolerance configurations is left untouched after the ClearSelection2 call above.
            If i_counter_configuration_deletions > 0 Then
                swmodel.DeleteSelection(False)
            End If


        End Sub

        ''------------------------------------------------------------------------------------------------
        'aktiviert eine andere Konfiguration, wenn die aktive Konfiguration eine Toleranzkonfiguration ist
        Private Sub setnewactivconfiguration(ByVal swmodel As ModelDoc2)

            ' Acts only when the active configuration is itself a tolerance configuration. It then
            ' shows the first name, in GetConfigurationNames order, that is not one. If every
            ' configuration is a tolerance configuration, nothing is shown and the active one
            ' stays.
            Dim swconfmgr As ConfigurationManager
            Dim configname As String()
            Dim i As Integer = 0
            swconfmgr = swmodel.ConfigurationManager
            configname = swmodel.GetConfigurationNames

            'Wenn die Kofiguration die geladen werden soll, gerade aktiv ist, dann andere aktivieren
            If boolean_check_configuration_name(swconfmgr.ActiveConfiguration.Name) Then
                For i = 0 To UBound(configname)
                    If Not boolean_check_configuration_name(configname(i)) Then
                        ' ShowConfiguration2 activates that configuration, which lets the caller's
                        ' deletion include the configuration that was active before; the loop
                        ' stops at the first match.
                        swmodel.ShowConfiguration2(configname(i))
                        Return
                    End If
                Next
            End If

        End Sub

        ''------------------------------------------------------------------------------------------------
        'liefert true false zu confignamen - bezogen auf die Endung
        Private Function boolean_check_configuration_name(ByVal value As String) As Boolean

            ' IndexOf(...) > 0 rejects both a miss (-1) and a match at position 0, so a marker
            ' counts only after at least one leading character; generated names have one, since
            ' they start with the active configuration's name. The first three tests match the
            ' MIN, MID and MAX names built in SetDimensionToToleranceValues, where a section
            ' marker is followed directly by the suffix. A CUSTOM name ends in UltraSection plus
            ' the suffix and so matches the second test. The fourth test accepts any name holding
            ' CostSection and the suffix anywhere after position 0.
            Return value.IndexOf(DraveTraLibrary.SolidWorksHelper.CostSection & GetOptions.ConfigSuffix) > 0 Or
                   value.IndexOf(DraveTraLibrary.SolidWorksHelper.UltraSection & GetOptions.ConfigSuffix) > 0 Or
                   value.IndexOf(DraveTraLibrary.SolidWorksHelper.PrimarySection & GetOptions.ConfigSuffix) > 0 Or
                   (value.IndexOf(DraveTraLibrary.SolidWorksHelper.CostSection) > 0 And value.IndexOf(GetOptions.ConfigSuffix) > 0)

        End Function

        ''====================================================================================
        ''= alle Masse einlesen
        ''====================================================================================
        Public Sub CollectDimensions()

            ' colCountMat receives the hole display dimensions that CollectHoleDimension finds,
            ' but it is a local collection dropped on return; only m_colMidDimPara survives the
            ' call.
            Dim swModel As ModelDoc2
            Dim swPart As PartDoc
            Dim colCountMat As Collection = New Collection

            '=== new collection dimension selection userrequirement
            If Not Me.IsLicensed Then
                ' Unlicensed and interactive: the license form is offered and its message shown,
                ' but collection then continues whatever the result. Unlicensed in silent batch
                ' mode: nothing is collected, and m_colMidDimPara keeps its previous content.
                If Not Me.boolean_silent_batch_mode Then
                    Dim message As String = ""
                    Me.ShowLicense(message)
                    If (Not message = "") Then
                        Me.m_swapp.SendMsgToUser2(message, swMessageBoxIcon_e.swMbInformation, swMessageBoxBtn_e.swMbOk)
                    End If
                    '21.05.2020 Da im Lizensmanager Funktion ShowLicense() übergeben werden kann wird die Meldungsausgabe in eine Funktionsaufruf zusammengefasst ...           
                Else
                    Return
                End If
            End If

            ' The cast accepts Nothing, which the next check handles. Documents that are not parts
            ' fall through the type test, which also leaves m_colMidDimPara unchanged.
            swModel = CType(m_swapp.ActiveDoc, ModelDoc2)


            '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            'Check no document opened
            If IsNothing(swModel) Then
                Return
            End If
            '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            If swModel.GetType = swDocumentTypes_e.swDocPART Then

                ' View-only parts cannot have their dimensions changed later, so they are rejected
                ' before any collection work.
                If swModel.IsOpenedViewOnly Then
                    If Not boolean_silent_batch_mode Then
                        m_swapp.SendMsgToUser2(Resources.loadpart_as_view_only, swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbOk)
                    End If
                    Return
                End If


                swPart = CType(swModel, PartDoc)
                '============================
                ' check weldment
                If swPart.IsWeldment Then
                    ' For weldments the cut list is updated and the model rebuilt before any
                    ' dimension is read.
                    DeleteCutlistItems(swPart)
                End If


                '==== alle matrix dimensions vom part bearbeiten, alle
                '==== collection danach lehren und neue erstellen
                m_colMidDimPara = New Collection

                ' m_colMidDimPara was replaced by a fresh collection just before this call, so
                ' records and ignore flags from an earlier run, or from another part, are
                ' discarded. colCountMat goes in as the hole collection and m_colMidDimPara as the
                ' record collection.
                CollectDimsFromPart(swModel, colCountMat, m_colMidDimPara)

            End If

        End Sub

        Public Sub ClearAllIgnoreFlags()
            ' With every flag cleared, SetDimensionToToleranceValues processes each collected
            ' record regardless of the AutoFind options.
            SetAllIgnoreFlagsLocal(False)
        End Sub

        Public Sub SetAllIgnoreFlags()
            ' With every flag set, each record is skipped by SetDimensionToToleranceValues as soon
            ' as any one of the five AutoFind options is on, and selectdimensions can select it.
            SetAllIgnoreFlagsLocal(True)
        End Sub

        Private Sub SetAllIgnoreFlagsLocal(ByVal b As Boolean)
            ' m_colMidDimPara is Nothing until CollectDimensions has run on a part; in that case
            ' both bulk methods do nothing.
            If Not IsNothing(m_colMidDimPara) Then
                ' All five flags get the same value; these methods offer no control over
                ' individual categories.
                For Each dimpara As cMidDimPara In m_colMidDimPara
                    If Not IsNothing(dimpara) Then
                        dimpara.DimIgnoreHole = b
                        dimpara.DimIgnoreAngleDimsRotationFeatures = b
                        dimpara.DimIgnoreAngleDimsCircularPattern = b
                        dimpara.DimIgnoreLinearDistanceDimsPattern = b
                        dimpara.DimIgnoreLinearDimFilletFeature = b
                    End If
                Next

            End If
        End Sub

        Public Sub ClearIgnoreFlag(ByRef swDispdim As DisplayDimension)
            SetIgnoreFlagLocal(swDispdim, False)
        End Sub

        Public Sub SetIgnoreFlag(ByRef swDispdim As DisplayDimension)
            SetIgnoreFlagLocal(swDispdim, True)
        End Sub

        ''' <summary>
        ''' A no-op when the display dimension is Nothing or nothing has been collected yet.
        ''' </summary>
        Private Sub SetIgnoreFlagLocal(ByRef swDispdim As DisplayDimension, ByVal b As Boolean)
            '==== search for dispdim flag setzen

            If Not IsNothing(swDispdim) AndAlso Not IsNothing(m_colMidDimPara) Then

                ' Records are matched by Dimension.FullName. CollectDimsFromPart keeps at most one
                ' record per full name, so at most one record changes.
                Dim dimname As String = CType(swDispdim.GetDimension, Dimension).FullName

                For Each dimpara As cMidDimPara In m_colMidDimPara
                    If Not IsNothing(dimpara) Then
                        If dimpara.Dimname = dimname Then
                            dimpara.DimIgnoreHole = b
                            dimpara.DimIgnoreAngleDimsRotationFeatures = b
                            dimpara.DimIgnoreAngleDimsCircularPattern = b
                            dimpara.DimIgnoreLinearDistanceDimsPattern = b
                            dimpara.DimIgnoreLinearDimFilletFeature = b
                        End If
                    End If
                Next

            End If

        End Sub


        ''' <summary>
        ''' Returns the owner feature name recorded for the dimension at collection time. It returns
        ''' an empty string when the display dimension is Nothing, nothing has been collected, or no
        ''' record has the same full name.
        ''' </summary>
        Public Function getfeaturename(ByRef swDispdim As DisplayDimension) As String

            getfeaturename = ""


            '==== search for dispdim flag setzen

            If (Not IsNothing(swDispdim)) AndAlso (Not IsNothing(m_colMidDimPara)) Then

                Dim dimname As String = CType(swDispdim.GetDimension, Dimension).FullName
                getfeaturename = ""
                ' The loop stops at the first record with a matching full name.
                For Each dimpara As cMidDimPara In m_colMidDimPara
                    If Not IsNothing(dimpara) Then
                        If dimpara.Dimname = dimname Then
                            getfeaturename = dimpara.FeatName
                            Exit For
                        End If
                    End If
                Next

            End If

        End Function


#Region "sheetmetal"
        ''' <summary>
        ''' Walks the loops of aFace1 and considers only loops that are not outer, taking the first
        ''' coedge of each together with its partner on the neighbouring face. Both face normals are
        ''' sampled at the coedge's parameter midpoint. When the normals differ, their cross product
        ''' is compared with the coedge tangent, and the result becomes True only when that matches
        ''' and the partner coedge lies on aFace2.
        ''' </summary>
        Private Function FacesSharedEdgeSameDir(ByVal aFace1 As Face2, ByVal aFace2 As Face2, ByVal aSelData As SelectData) As Boolean
            '---------------------------------
            '--- Returns True if input faces have at least one shared edge in same direction
            FacesSharedEdgeSameDir = False

            If (Not IsNothing(aFace1)) AndAlso (Not IsNothing(aFace2)) Then
                ' //Get the loops for the first face
                Dim swLoop As Loop2 = aFace1.GetFirstLoop

                Dim swCoEdge1 As CoEdge
                Dim swCoEdge2 As CoEdge
                Dim bFacesShareEdgeSameDir As Boolean, vCoEdgeVec1, vCoEdgeVec2 As Object
                Dim vFaceVec1, vFaceVec2 As Object
                Dim swOtherFace As Face2

                ' //Until the code exhausts the list of loops in the list of faces
                While Not swLoop Is Nothing
                    ' //If the current loop is not an outer loop
                    If swLoop.IsOuter() = False Then
                        ' //Get the first coedge of the current loop
                        swCoEdge1 = swLoop.GetFirstCoEdge
                        ' //Get the coedge from the neighbor face
                        swCoEdge2 = swCoEdge1.GetPartner
                        ' //Get the coedge direction vectors
                        vCoEdgeVec1 = GetCoEdgeFaceNormal(swCoEdge1)
                        ' The partner coedge belongs to the adjacent face, so the two vectors
                        ' sampled here describe the two faces meeting at the shared edge.
                        vCoEdgeVec2 = GetCoEdgeFaceNormal(swCoEdge2)
                        bFacesShareEdgeSameDir = (IsVectorEqual(vCoEdgeVec1, vCoEdgeVec2))

                        ' //If the coedges are in the same direction
                        If bFacesShareEdgeSameDir = True Then
                            ' //Get the neighbor face from the current coedge
                            swOtherFace = CType(swCoEdge2.GetLoop.GetFace, Face2)
                        Else
                            ' //Repeat above if the other outer face is facing the opposite direction
                            vFaceVec1 = CrossProduct(vCoEdgeVec1, vCoEdgeVec2)

                            ' The cross product of the two normals points along the edge, and
                            ' comparing it with the coedge tangent ties the result to the coedge's
                            ' direction. For example, normals (0,0,1) and (1,0,0) give (0,1,0),
                            ' which matches only a tangent pointing in +Y.
                            vFaceVec2 = GetCoEdgeTangent(swCoEdge1)
                            If (IsVectorEqual((vFaceVec1), (vFaceVec2)) = True) Then
                                swOtherFace = CType(swCoEdge2.GetLoop.GetFace, Face2)
                                ' Only this comparison can end the walk with True; every other
                                ' outcome moves on to the next loop.
                                If swOtherFace.IsSame(aFace2) Then
                                    FacesSharedEdgeSameDir = True
                                    Exit While
                                End If
                            Else
                                swOtherFace = CType(swCoEdge2.GetLoop.GetFace, Face2)  ' This line appears to have no effect.
                            End If
                        End If
                    End If
                    ' Loops are visited in GetNext order until the list ends, so a face with no
                    ' inner loops yields False.
                    swLoop = swLoop.GetNext
                End While
            End If
        End Function

        ''' <summary>
        ''' Evaluates the owning face's surface at the coedge's parametric midpoint and returns a
        ''' three-element Double array. Elements 6 and 7 of GetCurveParams are used as the parameter
        ''' range, and the midpoint comes out the same in either order; for example, a range of 4 to
        ''' 2 gives (4-2)/2+2 = 3.
        ''' </summary>
        Private Function GetCoEdgeFaceNormal(ByVal swCoEdge1 As CoEdge) As Object
            Dim vEvalpoint As Object

            Dim swSurface As Surface
            Dim norm(0 To 2) As Double
            Dim swLoop As Loop2
            Dim Param As Double
            Dim curveParam As Object
            Dim faceInSurfSense As Boolean
            Dim swFace As Face2

            curveParam = swCoEdge1.GetCurveParams

            If (curveParam(6) > curveParam(7)) Then
                Param = ((curveParam(6) - curveParam(7)) / 2.0#) + curveParam(7)
            Else
                Param = ((curveParam(7) - curveParam(6)) / 2.0#) + curveParam(6)
            End If

            ' The first three values of the coedge evaluation serve as the model-space point
            ' handed to EvaluateAtPoint.
            vEvalpoint = swCoEdge1.Evaluate(Param)
            swLoop = swCoEdge1.GetLoop
            swFace = swLoop.GetFace
            swSurface = swFace.GetSurface
            faceInSurfSense = swFace.FaceInSurfaceSense
            ' The variable curveParam is reused to hold the surface evaluation; only its first
            ' three components are read below.
            curveParam = swSurface.EvaluateAtPoint(vEvalpoint(0), vEvalpoint(1), vEvalpoint(2))

            ' The sign flip depends on FaceInSurfaceSense, so two faces with opposite sense
            ' relative to their surfaces give opposite vectors at the same kind of point.
            If (faceInSurfSense = True) Then
                norm(0) = -curveParam(0)
                norm(1) = -curveParam(1)
                norm(2) = -curveParam(2)
            Else
                norm(0) = curveParam(0)
                norm(1) = curveParam(1)
                norm(2) = curveParam(2)
            End If

            GetCoEdgeFaceNormal = norm

        End Function

        ''' <summary>
        ''' Takes the parameter midpoint in the same way as GetCoEdgeFaceNormal and returns elements
        ''' 3 to 5 of the coedge evaluation as the tangent. The parameter is a late-bound Object, so
        ''' an argument without these members fails only at run time.
        ''' </summary>
        Private Function GetCoEdgeTangent(ByVal swCoEdgeVec As Object) As Object
            Dim vCoEdgeVec As Object
            Dim Param As Double
            Dim tangent(2) As Double

            vCoEdgeVec = swCoEdgeVec.GetCurveParams

            If (vCoEdgeVec(6) > vCoEdgeVec(7)) Then
                Param = ((vCoEdgeVec(6) - vCoEdgeVec(7)) / 2.0#) + vCoEdgeVec(7)
            Else
                Param = ((vCoEdgeVec(7) - vCoEdgeVec(6)) / 2.0#) + vCoEdgeVec(6)
            End If

            vCoEdgeVec = swCoEdgeVec.Evaluate(Param)
            tangent(0) = vCoEdgeVec(3)
            tangent(1) = vCoEdgeVec(4)
            tangent(2) = vCoEdgeVec(5)

            GetCoEdgeTangent = tangent

        End Function

        ''' <summary>
        ''' Right-handed cross product a × b of two three-element arrays. Argument order matters:
        ''' (1,0,0)×(0,1,0) = (0,0,1), whereas (0,1,0)×(1,0,0) = (0,0,-1).
        ''' </summary>
        Private Function CrossProduct(ByVal vEvalpoint As Object, ByVal vFacePlaneEval As Object) As Object
            Dim result(2) As Double

            result(0) = ((vEvalpoint(1) * vFacePlaneEval(2)) - (vEvalpoint(2) * vFacePlaneEval(1)))
            result(1) = ((vEvalpoint(2) * vFacePlaneEval(0)) - (vEvalpoint(0) * vFacePlaneEval(2)))
            result(2) = ((vEvalpoint(0) * vFacePlaneEval(1)) - (vEvalpoint(1) * vFacePlaneEval(0)))

            CrossProduct = result
        End Function

        ''' <summary>
        ''' Compares direction only. Both vectors are normalised, and their dot product must lie
        ''' within 1e-10 of 1. So (2,0,0) equals (5,0,0), while (1,0,0) and (-1,0,0), whose dot
        ''' product is -1, do not. A zero-length vector divides by zero and yields NaN components in
        ''' Double arithmetic, and the NaN comparison then gives False.
        ''' </summary>
        Private Function IsVectorEqual(ByVal VectorA As Object, ByVal VectorB As Object) As Boolean

            Dim Length As Double, NormA(2) As Double, NormB(2) As Double
            Length = ((VectorA(0) * VectorA(0)) + (VectorA(1) * VectorA(1)) + (VectorA(2) * VectorA(2))) ^ 0.5
            NormA(0) = VectorA(0) / Length
            NormA(1) = VectorA(1) / Length
            NormA(2) = VectorA(2) / Length
            Length = ((VectorB(0) * VectorB(0)) + (VectorB(1) * VectorB(1)) + (VectorB(2) * VectorB(2))) ^ 0.5
            NormB(0) = VectorB(0) / Length
            NormB(1) = VectorB(1) / Length
            NormB(2) = VectorB(2) / Length
            ' //If the difference between the dot products is 1 then return true, if not, return false
            If (Math.Abs(((NormA(0) * NormB(0)) + (NormA(1) * NormB(1)) + (NormA(2) * NormB(2))) - 1) < 0.0000000001) Then
                IsVectorEqual = True
            Else
                IsVectorEqual = False
            End If

        End Function


#End Region


        ''' <summary>
        ''' Turns general-tolerance angle text into decimal degrees and returns them as an
        ''' invariant-culture string. The text before '°' is parsed as degrees, and text before an
        ''' apostrophe is scaled into fractions of a degree. Each recognised part is parsed with the
        ''' invariant culture and removed from the working text with Replace before the next split.
        ''' For example, "2°" gives degrees 2 and the result "2".
        ''' </summary>
        Private Function getFirstNumberFromString(ByVal inputstr As String) As String

            getFirstNumberFromString = ""
            Dim array_toleranceparams As String() = New String(0) {}
            Dim firstpart As Object = inputstr.Split("°"c)
            Dim part1only As String = inputstr
            Dim degrees As Double
            Dim minutes As Double
            Dim sec As Double
            ' Split always returns at least one element, so firstpart(0) exists; it differs from
            ' the input only when the marker was present. Text without any marker therefore leaves
            ' every part at 0 and returns "0".
            If Not firstpart Is Nothing AndAlso firstpart(0) <> inputstr Then
                degrees = Convert.ToDouble(firstpart(0), CultureInfo.InvariantCulture)
                part1only = inputstr.Replace(CStr(firstpart(0)), "")
            End If
            array_toleranceparams(0) = "'"c
            firstpart = part1only.Split(array_toleranceparams, StringSplitOptions.None)
            If Not firstpart Is Nothing AndAlso firstpart(0) <> part1only Then
                sec = Convert.ToDouble(firstpart(0), CultureInfo.InvariantCulture) / 3600.0
                part1only = part1only.Replace(CStr(firstpart(0)), "")
            End If

            firstpart = part1only.Split("'"c)
            If Not firstpart Is Nothing AndAlso firstpart(0) <> part1only Then
                minutes = Convert.ToDouble(firstpart(0), CultureInfo.InvariantCulture) / 60.0
                part1only = part1only.Replace(CStr(firstpart(0)), "")
            End If

            ' The sum of the parts is formatted with the invariant culture, so the caller can
            ' parse it back with CultureInfo.InvariantCulture.
            getFirstNumberFromString = (degrees + minutes + sec).ToString(CultureInfo.InvariantCulture)

        End Function

        ''' <summary>
        ''' Turns one display dimension into a cMidDimPara record and appends it to the collection
        ''' passed in. The record holds the nominal value, the tolerance limits as offsets and their
        ''' midpoint, a tolerance-type label, the owner feature name and five ignore flags. No
        ''' record is added when the collection or display dimension is Nothing, when DrivenState is
        ''' not 2 or the dimension is read-only, for basic, min and max tolerances, or when
        ''' tolerance values cannot be read. The ByRef parameter shadows the field of the same name.
        ''' </summary>
        Private Sub configureDimensionPropertiesLocalname(ByRef swdispdim As DisplayDimension,
                                                     ByVal feat_name As String,
                                                     ByVal tol_enable As Boolean,
                                                     ByVal tol_enable_rotationfeatures As Boolean,
                                                     ByVal tol_enable_circularpattern As Boolean,
                                                     ByVal tol_enable_linear_distance_check_pattern As Boolean,
                                                     ByVal tol_enable_filletfeature_file_check As Boolean,
                                                     ByRef m_colMidDimPara As Collection)

            Dim v As Object
            Dim tol_value_valmin As Double = 0
            Dim tol_value_valmax As Double = 0
            If (Not IsNothing(m_colMidDimPara)) AndAlso (Not IsNothing(swdispdim)) Then

                Dim d As Dimension = CType(swdispdim.GetDimension, Dimension)
                If (Not IsNothing(d)) AndAlso (d.DrivenState = 2 And Not d.ReadOnly) Then
                    Dim tolerance As DimensionTolerance = d.Tolerance
                    Dim tolerance_type As Long = tolerance.Type


                    Dim s_holefit As String
                    Dim s_shaftfit As String
                    Dim toltype As String = ""
                    ' The case decides how the limits are found. Types not listed here still reach
                    ' the GetToleranceValues call further down unless that call excludes them.
                    Select Case tolerance_type
                        Case swTolType_e.swTolBASIC, swTolType_e.swTolMIN, swTolType_e.swTolMAX
                            'basic, max, min tolerance ==> dimension will not processed
                            Return
                        Case swTolType_e.swTolNONE
                            'No tolerance ==> use general tolerance if necessary
                            tol_value_valmin = 0
                            tol_value_valmax = 0
                        Case swTolType_e.swTolBILAT
                            ' A bilateral tolerance gets only its label here; its limits come from
                            ' GetToleranceValues below.
                            toltype = "WP"
                        Case swTolType_e.swTolSYMMETRIC
                            Dim lowerval As Double
                            Dim upperval As Double
                            lowerval = tolerance.GetMinValue()
                            upperval = tolerance.GetMaxValue()
                            ' Symmetric limits are mirrored around zero from whichever value is
                            ' non-zero, checking the upper value first. For example, an upper
                            ' value of 0.0001 gives min -0.0001 and max 0.0001. When both values
                            ' are zero, the limits stay 0 and 0.
                            If Not upperval = 0 Then
                                tol_value_valmax = upperval
                                tol_value_valmin = -tol_value_valmax
                            Else
                                If Not lowerval = 0 Then
                                    tol_value_valmin = lowerval
                                    tol_value_valmax = -tol_value_valmin
                                End If
                            End If

                            toltype = "S"
                        Case swTolType_e.swTolFIT
                            Dim dimensiongrad As Integer = 0
                            Dim dimensiontext As New List(Of String)()
                            ' The table engine renders the fit dimension; its text lines come back
                            ' through dimensiontext and are parsed below. The limits are reset to
                            ' 0 afterwards, so only that parsing can set them.
                            m_DraveTra_TolTable.ProcessDimension(CType(m_swapp.ActiveDoc, ModelDoc2), swdispdim, True, False, dimensiongrad, dimensiontext)
                            tol_value_valmin = 0
                            tol_value_valmax = 0


                            ' The label is the hole fit, replaced by the shaft fit when one is
                            ' also present. When both are present, a warning appears outside batch
                            ' mode and the limits stay 0.
                            s_holefit = Trim(tolerance.GetHoleFitValue())
                            If Not s_holefit = "" Then
                                toltype = s_holefit
                            End If
                            s_shaftfit = Trim(tolerance.GetShaftFitValue())
                            If Not s_shaftfit = "" Then
                                toltype = s_shaftfit
                            End If

                            'Additional check, 08.04.2020
                            If (Not s_holefit = "" And Not s_shaftfit = "") Then
                                If Not boolean_silent_batch_mode Then
                                    m_swapp.SendMsgToUser2("at dimension " & d.FullName & " two fits (hole and shaft) are defined. Check this & fit again! No fit will processed!", swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                                End If
                            Else
                                If dimensiontext.Count > 0 Then
                                    'Menge +- paralell , oder +- untereinander, z.B. 90 +0.01+0.02
                                    Try
                                        Dim arrstring As String()
                                        arrstring = dimensiontext(0).Split(" ")
                                        ' Only text that splits on spaces into exactly four parts
                                        ' is used. Parts 2 and 3 are divided by 1000 twice to give
                                        ' the lower and upper offsets; for example, parts 10 and
                                        ' 20 give 0.00001 and 0.00002. Any other shape keeps 0 and
                                        ' 0, and a CDbl failure, which parses with the current
                                        ' culture, resets both to 0.
                                        If arrstring.Length = 4 Then

                                            tol_value_valmin = CDbl(arrstring(2)) / 1000.0 / 1000.0
                                            tol_value_valmax = CDbl(arrstring(3)) / 1000.0 / 1000.0
                                        End If
                                    Catch ex As Exception
                                        tol_value_valmin = 0
                                        tol_value_valmax = 0

                                    End Try
                                End If
                                ' The list is emptied after use; it is local to this call.
                                dimensiontext.Clear()
                            End If

                        Case Else
                    End Select

                    ' Every type not handled numerically above takes both offsets from
                    ' GetToleranceValues, element 0 as the lower and element 1 as the upper; a
                    ' Nothing result drops the dimension. FIT, METRIC, SYMMETRIC and NONE are
                    ' excluded, so METRIC keeps both offsets at 0.
                    If (tolerance_type <> swTolType_e.swTolFIT) And (tolerance_type <> swTolType_e.swTolMETRIC) And (tolerance_type <> swTolType_e.swTolSYMMETRIC) And (tolerance_type <> swTolType_e.swTolNONE) Then


                        v = CType(d.GetToleranceValues(), Object)
                        If (IsNothing(v)) Then
                            Return
                        Else
                            tol_value_valmin = v(0)
                            tol_value_valmax = v(1)
                        End If

                    End If

                    'Hole current system value
                    Dim systemvalue As Double = CType(d.GetSystemValue2(""), Double)

                    ' The nominal value comes from GetSystemValue2 in system units (meters or
                    ' radians). All offsets stored in the record are relative to it.
                    Dim dtc As cMidDimPara
                    dtc = New cMidDimPara
                    ' Angular is decided from the display-dimension type. It later selects the
                    ' degree or millimetre conversion used in log rows.
                    dtc.Angular = (swdispdim.Type2 = swDimensionType_e.swAngularDimension)
                    dtc.Dimname = CType(d.FullName, String)
                    ' Dimvalue starts at 0. Only SetDimensionToToleranceValues fills it, with the
                    ' value actually applied.
                    dtc.Dimvalue = 0
                    dtc.FeatName = feat_name
                    ' The parameter named tol_enable ends up in DimIgnoreHole; CollectDimsFromPart
                    ' passes its hole-detection result here.
                    dtc.DimIgnoreHole = tol_enable
                    dtc.DimIgnoreAngleDimsRotationFeatures = tol_enable_rotationfeatures
                    dtc.DimIgnoreAngleDimsCircularPattern = tol_enable_circularpattern
                    dtc.DimIgnoreLinearDistanceDimsPattern = tol_enable_linear_distance_check_pattern
                    dtc.DimIgnoreLinearDimFilletFeature = tol_enable_filletfeature_file_check


                    dtc.DispDim = swdispdim
                    dtc.TolType = toltype
                    dtc.ValMin = tol_value_valmin
                    dtc.ValMax = tol_value_valmax
                    dtc.NomVal = systemvalue
                    ' The midpoint of the offsets. For example, min -0.0001 and max 0.0003 give a
                    ' ValMid of 0.0001, which the MID mode later adds to the nominal value.
                    dtc.ValMid = (tol_value_valmin + tol_value_valmax) / 2.0

                    '=== add dimesion to collection
                    m_colMidDimPara.Add(Item:=dtc)

                End If
            End If
        End Sub

        ''' <summary>
        ''' Writes a log's header block: an empty line, the actions caption, a line naming the
        ''' chosen mode (including the percentage for CUSTOM), and the user's header template with
        ''' its placeholders filled. The writer must not be Nothing; the caller ensures this by
        ''' calling only after a log file was created. The function always returns True.
        ''' </summary>
        Private Function WriteLogFileHeader(ByRef stream_writer_logfile As StreamWriter, ByVal tol_type_value As cTolTool.TOLERANCE_TYPE_VALUE, ByVal logfile_header_text As String, ByVal percentvalue As Integer) As Boolean

            Dim swpart As ModelDoc2 = CType(m_swapp.ActiveDoc, ModelDoc2)
            Dim checkname As String


            Dim str_part_name As String
            If swpart Is Nothing Then
                str_part_name = ""
            Else
                str_part_name = swpart.GetPathName
            End If

            '+++++++++++++++++
            'neue writer
            stream_writer_logfile.WriteLine("")
            stream_writer_logfile.WriteLine(Resources.actions)
            ' For CUSTOM, the percentage is followed by the same mid-suffix resource used in the
            ' MID caption.
            Dim str_text As String = Resources.str_tol_value_to_set
            Select Case tol_type_value
                Case cTolTool.TOLERANCE_TYPE_VALUE.MIN
                    str_text &= Resources.str_tol_value_to_set_min
                Case cTolTool.TOLERANCE_TYPE_VALUE.MID
                    str_text &= Resources.str_tol_value_to_set_mid
                Case cTolTool.TOLERANCE_TYPE_VALUE.MAX
                    str_text &= Resources.str_tol_value_to_set_max
                Case cTolTool.TOLERANCE_TYPE_VALUE.CUSTOM
                    str_text &= Resources.str_tol_value_to_set_custom & percentvalue.ToString & Resources.str_tol_value_to_set_mid
            End Select
            stream_writer_logfile.WriteLine(str_text)

            ' Placeholders are filled only when the template contains them; the two path
            ' placeholders additionally require a saved document, so an unsaved part leaves them
            ' as literal text. For a path folder\part.sldprt, the file-name placeholder becomes
            ' part.sldprt and the folder placeholder becomes folder, split at the last directory
            ' separator.
            If InStr(logfile_header_text, Resources.str_message_text_replace_MARTPARTPATH) > 0 And Not str_part_name = "" Then
                Dim filepath As String = str_part_name
                filepath = Mid(filepath, InStrRev(filepath, IO.Path.DirectorySeparatorChar) + 1)
                logfile_header_text = logfile_header_text.Replace(Resources.str_message_text_replace_MARTPARTPATH, filepath)
            End If

            If InStr(logfile_header_text, Resources.str_message_text_replace_PARTPATH) > 0 And Not str_part_name = "" Then
                Dim filepath As String = str_part_name
                filepath = Left(filepath, InStrRev(filepath, IO.Path.DirectorySeparatorChar) - 1)
                logfile_header_text = logfile_header_text.Replace(Resources.str_message_text_replace_PARTPATH, filepath)
            End If

            If InStr(logfile_header_text, Resources.str_message_text_replace_USERNAME) > 0 Then
                ' The user name comes from the process environment, not from a document property.
                Dim username As String = Environment.UserName
                logfile_header_text = logfile_header_text.Replace(Resources.str_message_text_replace_USERNAME, username)

            End If

            If InStr(logfile_header_text, Resources.str_message_text_replace_DATETIME) > 0 Then
                ' The local time uses the current culture's default DateTime format.
                checkname = My.Computer.Clock.LocalTime.ToString()
                logfile_header_text = logfile_header_text.Replace(Resources.str_message_text_replace_DATETIME, checkname)
            End If

            If InStr(logfile_header_text, Resources.str_message_text_replace_SOLIDWORKSVERSION) > 0 Then
                ' RevisionNumber supplies the application's revision string; the version
                ' placeholder below receives the string built at construction.
                logfile_header_text = logfile_header_text.Replace(Resources.str_message_text_replace_SOLIDWORKSVERSION, Me.m_swapp.RevisionNumber())
            End If


            If InStr(logfile_header_text, Resources.str_message_text_replace_PWSOLVERSION) > 0 Then
                logfile_header_text = logfile_header_text.Replace(Resources.str_message_text_replace_PWSOLVERSION, Me.GetDraveTraLibrary.ProductVersionString())
            End If
            ' The format dialog's tab and new-line tokens become a tab and a line break.
            logfile_header_text = logfile_header_text.Replace(Resources.Tabulator, ControlChars.Tab).Replace(Resources.New_Line, Environment.NewLine)

            WriteLogFileHeader = True
            stream_writer_logfile.WriteLine(logfile_header_text)

            Return WriteLogFileHeader

        End Function


        ''' <summary>
        ''' Unlike the other log writers, this one checks for a Nothing writer itself, so it can be
        ''' called when no log file exists. It returns whether a line was written.
        ''' </summary>
        Private Function WriteLogLine(ByRef stream_writer_logfile As StreamWriter, ByVal log_line As String) As Boolean

            WriteLogLine = False
            If Not IsNothing(stream_writer_logfile) Then
                WriteLogLine = True
                stream_writer_logfile.WriteLine(log_line)
            End If

            Return WriteLogLine
        End Function

        ''' <summary>
        ''' Writes one log row for a processed dimension by filling the row template's placeholders
        ''' from the record. With new_text_boolean False, a fixed no-new-tolerance message naming
        ''' the dimension and feature is written instead. It returns False without writing when the
        ''' model or writer is Nothing, and True otherwise.
        ''' </summary>
        Private Function WriteLogFileRow(ByVal m_swModel As ModelDoc2, ByRef stream_writer_logfile As StreamWriter, ByRef current_dimensionline As cMidDimPara, ByVal new_text_boolean As Boolean, ByVal conf_name As String, ByVal logfile_row_text As String) As Boolean
            Dim angular As Boolean

            If (IsNothing(m_swModel) OrElse IsNothing(stream_writer_logfile)) Then
                Return WriteLogFileRow
            End If

            WriteLogFileRow = True

            ' Angular records are converted from radians to degrees (×180/π) and all others from
            ' meters to millimetres (×1000) in every value placeholder below. Before any
            ' placeholder is filled, the configuration passed by the caller is activated.
            angular = current_dimensionline.Angular

            '+++++++++++++++++++++++++++++++++
            'hole die aktive Konfiguration und mache sie aktiv
            m_swModel.ShowConfiguration2(conf_name)

            If InStr(logfile_row_text, Resources.str_message_text_replace_FEATNAME) > 0 Then
                logfile_row_text = logfile_row_text.Replace(Resources.str_message_text_replace_FEATNAME, current_dimensionline.FeatName)
            End If

            If InStr(logfile_row_text, Resources.str_message_text_replace_DIMNAME) > 0 Then
                Dim checkname As String = current_dimensionline.Dimname
                ' The full name is cut at the last occurrence of the library's first-separator
                ' constant, so name<sep>rest becomes name. A name without the separator makes
                ' InStrRev return 0, and Left with length -1 throws; the caller's Try catches
                ' that.
                checkname = Left(checkname, InStrRev(checkname, DraveTraLibrary.PWConstants.DraveTra_TolTable_FirstSeperator) - 1)

                logfile_row_text = logfile_row_text.Replace(Resources.str_message_text_replace_DIMNAME, checkname)
            End If

            If InStr(logfile_row_text, Resources.str_message_text_replace_OLDV) > 0 Then
                If angular Then
                    ' For example, a NomVal of 0.05 becomes 50, and an angular 0.5236 rad becomes
                    ' about 30. CStr formats with the current culture, so the decimal separator
                    ' follows the user's locale.
                    logfile_row_text = logfile_row_text.Replace(Resources.str_message_text_replace_OLDV, CStr(current_dimensionline.NomVal * (180 / Math.PI)))
                Else
                    logfile_row_text = logfile_row_text.Replace(Resources.str_message_text_replace_OLDV, CStr(current_dimensionline.NomVal * 1000))
                End If
            End If

            If InStr(logfile_row_text, Resources.str_message_text_replace_TOLTYP) > 0 Then
                logfile_row_text = logfile_row_text.Replace(Resources.str_message_text_replace_TOLTYP, current_dimensionline.TolType)
            End If

            ' NEWV is the value actually written (Dimvalue). NEWVMID, NEWVMIN and NEWVMAX below
            ' are the nominal value plus the respective offset, whatever mode was chosen.
            If InStr(logfile_row_text, Resources.str_message_text_replace_NEWV) > 0 Then
                If angular Then
                    logfile_row_text = logfile_row_text.Replace(Resources.str_message_text_replace_NEWV, CStr(current_dimensionline.Dimvalue * (180 / Math.PI)))
                Else
                    logfile_row_text = logfile_row_text.Replace(Resources.str_message_text_replace_NEWV, CStr(current_dimensionline.Dimvalue * 1000))
                End If
            End If


            If InStr(logfile_row_text, Resources.str_message_text_replace_NEWVMID) > 0 Then
                If angular Then
                    logfile_row_text = logfile_row_text.Replace(Resources.str_message_text_replace_NEWVMID, CStr((current_dimensionline.NomVal + current_dimensionline.ValMid) * (180 / Math.PI)))
                Else
                    logfile_row_text = logfile_row_text.Replace(Resources.str_message_text_replace_NEWVMID, CStr((current_dimensionline.NomVal + current_dimensionline.ValMid) * 1000))
                End If
            End If

            If InStr(logfile_row_text, Resources.str_message_text_replace_NEWVMIN) > 0 Then
                If angular Then
                    logfile_row_text = logfile_row_text.Replace(Resources.str_message_text_replace_NEWVMIN, CStr((current_dimensionline.NomVal + current_dimensionline.ValMin) * (180 / Math.PI)))
                Else
                    logfile_row_text = logfile_row_text.Replace(Resources.str_message_text_replace_NEWVMIN, CStr((current_dimensionline.NomVal + current_dimensionline.ValMin) * 1000))
                End If
            End If

            If InStr(logfile_row_text, Resources.str_message_text_replace_NEWVMAX) > 0 Then
                If angular Then
                    logfile_row_text = logfile_row_text.Replace(Resources.str_message_text_replace_NEWVMAX, CStr((current_dimensionline.NomVal + current_dimensionline.ValMax) * (180 / Math.PI)))
                Else
                    logfile_row_text = logfile_row_text.Replace(Resources.str_message_text_replace_NEWVMAX, CStr((current_dimensionline.NomVal + current_dimensionline.ValMax) * 1000))
                End If
            End If

            ' The VAR placeholders print the bare offsets; for example, a linear ValMin of -0.0001
            ' prints as -0.1.
            If InStr(logfile_row_text, Resources.str_message_text_replace_NEWVVARMIN) > 0 Then
                If angular Then
                    logfile_row_text = logfile_row_text.Replace(Resources.str_message_text_replace_NEWVVARMIN, CStr(current_dimensionline.ValMin * (180 / Math.PI)))
                Else
                    logfile_row_text = logfile_row_text.Replace(Resources.str_message_text_replace_NEWVVARMIN, CStr(current_dimensionline.ValMin * 1000))
                End If
            End If

            If InStr(logfile_row_text, Resources.str_message_text_replace_NEWVVARMAX) > 0 Then
                If angular Then
                    logfile_row_text = logfile_row_text.Replace(Resources.str_message_text_replace_NEWVVARMAX, CStr(current_dimensionline.ValMax * (180 / Math.PI)))
                Else
                    logfile_row_text = logfile_row_text.Replace(Resources.str_message_text_replace_NEWVVARMAX, CStr(current_dimensionline.ValMax * 1000))
                End If
            End If

            If InStr(logfile_row_text, Resources.str_message_text_replace_SOLIDWORKSVERSION) > 0 Then
                logfile_row_text = logfile_row_text.Replace(Resources.str_message_text_replace_SOLIDWORKSVERSION, Me.m_swapp.RevisionNumber())
            End If


            If InStr(logfile_row_text, Resources.str_message_text_replace_PWSOLVERSION) > 0 Then
                logfile_row_text = logfile_row_text.Replace(Resources.str_message_text_replace_PWSOLVERSION, Me.GetDraveTraLibrary.ProductVersionString())
            End If
            ' The same tab and new-line token expansion as in the header runs after all value
            ' placeholders are filled.
            logfile_row_text = logfile_row_text.Replace(Resources.Tabulator, ControlChars.Tab).Replace(Resources.New_Line, Environment.NewLine)

            If new_text_boolean Then
                stream_writer_logfile.WriteLine(logfile_row_text)
            Else
                '== no new text
                stream_writer_logfile.WriteLine(Resources.no_new_tolerance_found & current_dimensionline.Dimname & Resources.at_feature & current_dimensionline.FeatName)
            End If

            Return WriteLogFileRow
        End Function

        ''' <summary>
        ''' Builds the log path from the folder, the document's base name, the label passed as
        ''' logfile_default_filename and the log-ending resource, then creates the file, replacing
        ''' any existing one. The folder is the document's folder when useDocumentfolder is set,
        ''' otherwise str_log_file_folder, with the document folder as fallback when that is empty.
        ''' An unsaved document or a creation error returns Nothing after an optional message, and
        ''' the caller then runs without a log.
        ''' </summary>
        Private Function CreateLogFile(ByVal swmodel As ModelDoc2, ByVal logfile_default_filename As String, ByVal useDocumentfolder As Boolean, ByVal str_log_file_folder As String) As StreamWriter

            Dim stream_writer_system_file As StreamWriter = Nothing

            If IsNothing(swmodel) Then
                Return Nothing
            End If

            Dim modelPath As String = swmodel.GetPathName
            If modelPath = "" Then
                If Not boolean_silent_batch_mode Then
                    m_swapp.SendMsgToUser2(Resources.no_valid_path_selected, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                End If
                stream_writer_system_file = Nothing
            Else
                Dim directoryname As String = Left(modelPath, InStrRev(modelPath, IO.Path.DirectorySeparatorChar) - 1)
                Dim filename As String = Mid(modelPath, InStrRev(modelPath, IO.Path.DirectorySeparatorChar) + 1)
                ' The extension is dropped at the last dot; for example, part.sldprt gives part.
                filename = Left(filename, InStrRev(filename, ".") - 1)
                Dim directoryname_final As String
                If useDocumentfolder Then
                    directoryname_final = modelPath
                    ' Left up to and including the last separator keeps the trailing separator, so
                    ' the check below adds none.
                    directoryname_final = Left(directoryname_final, InStrRev(directoryname_final, IO.Path.DirectorySeparatorChar))
                Else
                    directoryname_final = str_log_file_folder

                End If

                If directoryname_final = "" Then
                    directoryname_final = directoryname
                End If

                ' A folder option without a trailing separator gets one, so the file name is not
                ' glued onto the folder name.
                If Not Right(directoryname_final, 1) = IO.Path.DirectorySeparatorChar Then
                    directoryname_final = directoryname_final & IO.Path.DirectorySeparatorChar
                End If
                ' For example, folder\part.sldprt with label L gives folder\partL followed by the
                ' log ending.
                Dim finalfilename As String = directoryname_final & filename & logfile_default_filename & Resources.logfile_ending
                Try
                    stream_writer_system_file = File.CreateText(finalfilename)
                Catch ex As Exception
                    If Not boolean_silent_batch_mode Then
                        m_swapp.SendMsgToUser2(Resources.error_file & ex.Message, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                    End If
                    stream_writer_system_file = Nothing
                End Try
            End If

            Return stream_writer_system_file

        End Function
#Region "Sheet Metal Treatment"
        ''' <summary>
        ''' Finds the first CutListFolder feature in the tree, updates its cut list and rebuilds the
        ''' model, then stops; later cut-list folders are not visited. Any exception is swallowed,
        ''' and the function returns True in every case.
        ''' </summary>
        Private Function DeleteCutlistItems(ByRef swPart As PartDoc) As Boolean
            ' In your part document
            Dim swModel As ModelDoc2
            Dim swFeature As Feature

            Dim swBodyFolder As BodyFolder
            swModel = swPart
            DeleteCutlistItems = True
            swBodyFolder = Nothing

            ' Features are walked from the top of the tree with GetNextFeature until a cut-list
            ' folder is found or the tree ends.
            swFeature = swPart.FirstFeature()

            Try
                While Not swFeature Is Nothing
                    If swFeature.GetTypeName2 = "CutListFolder" Then
                        swBodyFolder = swFeature.GetSpecificFeature2

                        If swBodyFolder Is Nothing Then
                            Exit While
                        Else
                            swBodyFolder.UpdateCutList()
                        End If

                        If swModel Is Nothing Then
                            Exit While
                        Else
                            swModel.EditRebuild3()
                        End If
                        Exit While
                    End If

                    swFeature = swFeature.GetNextFeature
                End While
            Catch ex As Exception

            End Try
        End Function
#End Region

        ''' <summary>
        ''' Applies one tolerance mode to every collected dimension of the active part inside a
        ''' dedicated configuration. The target configuration's name is the active configuration's
        ''' name plus a mode marker and the suffix; a configuration of that name is reused, or else
        ''' created. For each record not excluded by its ignore flags, the method computes the new
        ''' value, writes it in the active configuration and rebuilds the tolerance around it. It
        ''' returns True when the run completes or there is nothing to do, and False when no part is
        ''' active, no collection exists, or no configuration could be obtained.
        ''' </summary>
        Public Function SetDimensionToToleranceValues(ByVal ToleranceTypeValue As cTolTool.TOLERANCE_TYPE_VALUE, ByVal ShowOrgConf As Boolean, ByVal ToleranceDimPercent As Integer) As Boolean
            SetDimensionToToleranceValues = False
            Dim dimensionpara As cMidDimPara = Nothing
            Dim dimension As Dimension = Nothing
            Dim stream_writer_logfile As StreamWriter = Nothing

            Dim create_log_file As Boolean
            Dim col_selected_dimensions_counter As Integer

            Dim swmodel As ModelDoc2 = CType(m_swapp.ActiveDoc, ModelDoc2)
            Dim constr As String = ""

            '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            'Initalisieren
            If Not IsNothing(swmodel) Then
                If swmodel.GetType = swDocumentTypes_e.swDocPART Then
                    If Not IsNothing(m_colMidDimPara) Then
                        ' An empty collection counts as success: a warning appears outside batch
                        ' mode and nothing is changed.
                        If m_colMidDimPara.Count = 0 Then
                            If Not boolean_silent_batch_mode Then
                                Dim swerr As Long
                                swerr = m_swapp.SendMsgToUser2(Resources.ERROR_NO_DIM_FOUND, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                            End If
                            SetDimensionToToleranceValues = True
                            Exit Function
                        End If

                        Dim str_toleanceconfigname As String

                        ' constr is the marker inserted into the configuration name, and
                        ' str_toleanceconfigname is the label used in the log-file name. Mode
                        ' values other than the four listed are treated like MID. For CUSTOM 25,
                        ' the marker is CostSection, 25 and UltraSection in sequence, so each
                        ' percentage gets its own configuration.
                        If ToleranceTypeValue = cTolTool.TOLERANCE_TYPE_VALUE.MIN Then
                            constr = DraveTraLibrary.SolidWorksHelper.CostSection

                            str_toleanceconfigname = Resources.loadpart_name & swmodel.GetActiveConfiguration.Name & " - " & Resources.logfilesuffix_min
                        Else
                            If ToleranceTypeValue = cTolTool.TOLERANCE_TYPE_VALUE.MID Then
                                constr = DraveTraLibrary.SolidWorksHelper.UltraSection

                                str_toleanceconfigname = Resources.loadpart_name & swmodel.GetActiveConfiguration.Name & " - " & Resources.logfilesuffix_mid
                            Else
                                If ToleranceTypeValue = cTolTool.TOLERANCE_TYPE_VALUE.MAX Then
                                    constr = DraveTraLibrary.SolidWorksHelper.PrimarySection

                                    str_toleanceconfigname = Resources.loadpart_name & swmodel.GetActiveConfiguration.Name & " - " & Resources.logfilesuffix_max
                                Else
                                    If ToleranceTypeValue = cTolTool.TOLERANCE_TYPE_VALUE.CUSTOM Then
                                        constr = DraveTraLibrary.SolidWorksHelper.CostSection & ToleranceDimPercent.ToString & DraveTraLibrary.SolidWorksHelper.UltraSection

                                        str_toleanceconfigname = Resources.loadpart_name & swmodel.GetActiveConfiguration.Name & " - " & Resources.logfilesuffix_cust & ToleranceDimPercent.ToString & Resources.logfilesuffix_cust_end

                                    Else
                                        constr = DraveTraLibrary.SolidWorksHelper.UltraSection

                                        str_toleanceconfigname = Resources.loadpart_name & swmodel.GetActiveConfiguration.Name & " - " & Resources.logfilesuffix_mid

                                    End If
                                End If
                            End If
                        End If

                        ' When logging is off or file creation failed, create_log_file stays False
                        ' and every later write is skipped, except the WriteLogLine call, which
                        ' checks the writer itself.
                        If GetOptions.WriteLog Then
                            stream_writer_logfile = CreateLogFile(swmodel, str_toleanceconfigname, GetOptions.UseDocumentfolder, GetOptions.LogFileFolder)
                        Else
                            stream_writer_logfile = Nothing
                        End If

                        If stream_writer_logfile Is Nothing Then
                            create_log_file = False
                        Else
                            create_log_file = True
                        End If
                        If create_log_file Then
                            WriteLogFileHeader(stream_writer_logfile, ToleranceTypeValue, GetOptions.HeaderText, ToleranceDimPercent)
                        End If


                        col_selected_dimensions_counter = 0

                        Dim swconfig As Configuration = Nothing

                        Dim configname_name_tolerance As Configuration = Nothing


                        Dim swconmg As ConfigurationManager = Nothing

                        Dim configuration_name_tolerance_values As String

                        swconfig = CType(swmodel.GetActiveConfiguration, Configuration)
                        swconmg = CType(swmodel.ConfigurationManager, ConfigurationManager)

                        'Configname und Suffix separieren
                        Dim str_activeconfig_name As String = swconfig.Name
                        configuration_name_tolerance_values = GetOptions.ConfigSuffix
                        ' An empty suffix falls back to the default, so the name always ends with a
                        ' suffix the delete check can find.
                        If configuration_name_tolerance_values = "" Then
                            configuration_name_tolerance_values = GlobalConstants.PW_DEFAULT_CONFIG_SUFFIX
                        End If
                        ' For example, active configuration Default with the MIN marker and suffix
                        ' S yields Default, then the marker, then S. Every MIN run from Default
                        ' produces the same name, which is what lets the loop below find the
                        ' configuration again.
                        configuration_name_tolerance_values = str_activeconfig_name & constr & configuration_name_tolerance_values

                        ' jede config separat durchlaufen, erweitert, 26.02.2020 ++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        Dim create_derived_configuration As Boolean = False
                        ' RevisionNumber is split at its dots, and the first part plus 1992 is
                        ' compared with 2022. A revision of 30.1.0 gives 2022 and enables the type
                        ' check below, while 29.x gives 2021 and always uses AddConfiguration2.
                        Dim swversion As String() = m_swapp.RevisionNumber.Split(CChar("."))
                        Dim major_version_now As Integer = Convert.ToInt16(CType(swversion(0), Double) + 1992)
                        Dim minor_version_now As Integer = Convert.ToInt16(swversion(1))
                        If major_version_now >= 2022 Then
                            ' CAD-family configurations are used only when the active
                            ' configuration reports a non-zero Get3DExperienceType.
                            create_derived_configuration = (swconfig.Get3DExperienceType() <> 0)
                        End If
                        Dim array_all_config_names() As Object = swmodel.GetConfigurationNames()
                        '== Annahme: noch keine Konfiguration vorhanden
                        Dim lexists As Boolean = False
                        configname_name_tolerance = Nothing
                        Dim ioConfUp As Integer = 0 'No Loop
                        Dim ioConfLo As Integer = 0
                        ioConfUp = array_all_config_names.GetUpperBound(0)
                        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        '== zuerst prüfen, ob alte existierende Toleranzkonfiguration vorhanden ist -> bevorzugen
                        For ioConfLo = 0 To ioConfUp
                            ' The comparison ignores case, so a configuration that differs only in
                            ' letter case counts as existing, and no new one is created for it.
                            If array_all_config_names(ioConfLo).ToString.ToUpper = configuration_name_tolerance_values.ToUpper Then
                                '== Konfiguration erhalten ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                                lexists = True
                                configname_name_tolerance = CType(swmodel.GetConfigurationByName(configuration_name_tolerance_values), Configuration)
                                swmodel.ShowConfiguration2(configuration_name_tolerance_values)
                                Exit For
                            End If
                        Next
                        If Not lexists Then '== keine Konfiguration vorhanden, alte Toleranzendimension nicht gefunden, 13.03.2020
                            Dim str_parentconfig_name As String
                            ' With CreateDerivedConfiguration on, the new configuration gets the
                            ' active one as its parent; otherwise an empty parent name is passed.
                            ' For AddCADFamilyConfiguration, the third argument is True exactly
                            ' when that parent name is empty.
                            If GetOptions.CreateDerivedConfiguration Then
                                str_parentconfig_name = swconfig.Name
                            Else
                                str_parentconfig_name = ""
                            End If
                            If create_derived_configuration Then
                                configname_name_tolerance = swconmg.AddCADFamilyConfiguration(configuration_name_tolerance_values, configuration_name_tolerance_values, str_parentconfig_name = String.Empty, str_parentconfig_name, 0, 1, True)

                            Else
                                configname_name_tolerance = swconmg.AddConfiguration2(configuration_name_tolerance_values, "", configuration_name_tolerance_values, 0, str_parentconfig_name, configuration_name_tolerance_values, True)
                            End If

                        End If
                        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        '== Konfiguration nur machen, wenn keine schon vorhanden
                        If IsNothing(configname_name_tolerance) Then

                            Dim str As String
                            ' Failing to obtain the configuration ends the run with False. The
                            ' message gets a configuration-name hint only when derived
                            ' configurations are off, and any open log receives the message and is
                            ' closed before returning.
                            str = Resources.no_config_tolerance_available

                            If Not GetOptions.CreateDerivedConfiguration Then
                                str &= String.Format(Resources.str_replace_check_template_configname, Resources.str_message_text_replace_CONFIGNAME)
                            End If


                            If Not boolean_silent_batch_mode Then

                                Dim swerr As Long
                                swerr = m_swapp.SendMsgToUser2(str, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)

                            End If

                            If create_log_file Then
                                stream_writer_logfile.WriteLine(str)
                            End If

                            If create_log_file Then
                                stream_writer_logfile.Close()
                            End If
                            Exit Function
                        End If

                        Dim str_tolerance_config_name As String
                        Dim str_startconfig_name As String

                        ' The tolerance configuration's name is kept for log rows, and the start
                        ' configuration's name for the optional switch back at the end.
                        str_tolerance_config_name = configname_name_tolerance.Name
                        str_startconfig_name = swconfig.Name

                        ' Enhanced Copy ModelView from original Config
                        Dim swModelViewManager As ModelViewManager
                        Dim index As Integer
                        swModelViewManager = swmodel.ModelViewManager
                        ' When the configuration tab exists (its index is not -1), the
                        ' FeatureManager pane is switched to it.
                        index = swModelViewManager.GetConfigurationManagerTabIndex()
                        If (index <> -1) Then
                            swModelViewManager.ActiveFeatureManagerTabIndex = index
                        End If
                        '==== MAIN-LOOP
                        For Each dimensionpara In m_colMidDimPara

                            If Not IsNothing(dimensionpara) Then
                                ' Unlicensed runs stop at the start of the seventh record. The
                                ' counter increases only while unlicensed, after each non-Nothing
                                ' record, skipped ones included, so six records are handled before
                                ' the busy message appears and is logged.
                                If col_selected_dimensions_counter > 5 Then
                                    If Not boolean_silent_batch_mode Then
                                        Dim swerr As Long
                                        swerr = m_swapp.SendMsgToUser2(Resources.message_busy & CStr(5) & Resources.message_busy2, swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbOk)
                                    End If
                                    If create_log_file Then
                                        stream_writer_logfile.WriteLine(Resources.message_busy & CStr(5) & Resources.message_busy2)
                                    End If
                                    Exit For
                                End If
                                ' A record is skipped when any of its ignore flags is set together
                                ' with the matching AutoFind option; a hole dimension with
                                ' DimIgnoreHole True is still processed while AutoFindHoles is
                                ' off. With DimSelectionAll on, skipped records are noted in the
                                ' log.
                                If (GetOptions.AutoFindHoles And dimensionpara.DimIgnoreHole) Or
                           (GetOptions.AutoFindAngleDimsRotationFeatures And dimensionpara.DimIgnoreAngleDimsRotationFeatures) Or
                           (GetOptions.AutoFindAngleDimsCircularPattern And dimensionpara.DimIgnoreAngleDimsCircularPattern) Or
                           (GetOptions.AutoFindLinearDistanceDimsPattern And dimensionpara.DimIgnoreLinearDistanceDimsPattern) Or
                           (GetOptions.AutoFindLinearDimFilletFeature And dimensionpara.DimIgnoreLinearDimFilletFeature) Then

                                    If GetOptions.DimSelectionAll Then
                                        If create_log_file Then
                                            stream_writer_logfile.WriteLine(Resources.dimension & dimensionpara.Dimname & Resources.all_linked_elements_selectedandmodified)
                                        End If
                                    End If

                                Else
                                    Try
                                        ' The dimension is looked up again in the model by its
                                        ' full name, so the value and tolerance are edited on a
                                        ' freshly fetched dimension object rather than on the one
                                        ' stored at collection time.
                                        dimension = swmodel.Parameter(dimensionpara.Dimname)
                                        If Not IsNothing(dimension) Then
                                            Dim tolerance As DimensionTolerance = dimension.Tolerance
                                            If Not IsNothing(tolerance) Then

                                                'Init für alle
                                                If (GetOptions.OptUseGenTol) And (tolerance.Type = swTolType_e.swTolNONE) Then
                                                    ' General tolerances apply only when the option is
                                                    ' on and the dimension currently has no tolerance of
                                                    ' its own. The tables are re-initialised from the
                                                    ' current options for each such dimension, so option
                                                    ' changes made since construction take effect.
                                                    Dim value As String = ""
                                                    '=== ermittle hier die aktuell aktiven Allgedmeintoleranzen, die Vorgaben aus dem Formular...
                                                    getgeneraltoltables.Init(GetOptions.OptGenTolLinear, GetOptions.OptGenTolLinClass, GetOptions.OptGenTolRadChamfer, GetOptions.OptGenTolRadChamferClass, GetOptions.OptGenTolAngular, GetOptions.OptGenTolAngClass)


                                                    Try
                                                        Dim dimitem As New cDimItem
                                                        'Pr‰fen ob Winkelmasse im Dezimalformat oder nicht

                                                        'Pr‰fen ob Zahlen im europ‰ischen Format oder nicht
                                                        Dim iNumFormat As Integer = swmodel.Extension.GetUserPreferenceInteger(51, 0)


                                                        ' Angular dimensions query the tables with the
                                                        ' nominal value in degrees. The returned text is
                                                        ' converted by getFirstNumberFromString only when
                                                        ' user preference integer 51 is 0, 1 or 2; any other
                                                        ' value leaves ValMin and ValMax as collected and
                                                        ' the label unprefixed. Results are stored as
                                                        ' symmetric offsets in radians; for example, 0.5
                                                        ' degrees gives a ValMax of about 0.008727 and its
                                                        ' negative as ValMin.
                                                        If (dimensionpara.DispDim.Type2 = swDimensionType_e.swAngularDimension) Then
                                                            value = getgeneraltoltables.gettolvalue(dimitem, dimensionpara.DispDim, dimensionpara.DispDim.Type2, (dimensionpara.NomVal * 180) / Math.PI)
                                                            Dim pp As String = value

                                                            If iNumFormat = 0 Then 'Angular format DD°MM'SS.ss", auch ok für deutsch auswahl DD.MM'SS.ss"
                                                                'Bite ohne Leerzeichen, 08.04.2020
                                                                pp = getFirstNumberFromString(value)

                                                                dimensionpara.ValMax = Convert.ToDouble(pp, CultureInfo.InvariantCulture) / 180 * Math.PI
                                                                dimensionpara.ValMin = -dimensionpara.ValMax

                                                                value = Resources.str_short_tolerance_from_general_table & value
                                                            ElseIf (iNumFormat = 1 Or iNumFormat = 2) Then 'angular format DD.dddd", Correctur zu INT_2 bei DD.MM'SS.ss"
                                                                pp = getFirstNumberFromString(value)

                                                                dimensionpara.ValMax = Convert.ToDouble(pp, CultureInfo.InvariantCulture) / 180 * Math.PI
                                                                dimensionpara.ValMin = -dimensionpara.ValMax
                                                                value = Resources.str_short_tolerance_from_general_table & value
                                                            End If
                                                        Else
                                                            ' Linear dimensions query the tables with the
                                                            ' nominal value in millimetres, so a NomVal of 0.025
                                                            ' m is passed as 25, and a returned 0.2 becomes a
                                                            ' ValMax of 0.0002 and a ValMin of -0.0002 in
                                                            ' meters. An empty result keeps the collected
                                                            ' offsets. ValMid is not recomputed; for a dimension
                                                            ' collected without a tolerance it is already 0, the
                                                            ' midpoint of these symmetric offsets.
                                                            value = getgeneraltoltables.gettolvalue(dimitem, dimensionpara.DispDim, dimensionpara.DispDim.Type2, (dimensionpara.NomVal * 1000))

                                                            If Not value = "" Then
                                                                dimensionpara.ValMax = Convert.ToDouble(value, CultureInfo.InvariantCulture) / 1000
                                                                dimensionpara.ValMin = -dimensionpara.ValMax
                                                                value = Resources.str_short_tolerance_from_general_table & value
                                                            End If
                                                        End If
                                                    Catch ex As FormatException
                                                        dimensionpara.ValMax = 0
                                                        dimensionpara.ValMin = 0
                                                        value = Resources.str_short_tolerance_from_general_table & value & Resources.str_tolerance_invalid_issue02
                                                    Catch ex As OverflowException
                                                        dimensionpara.ValMax = 0
                                                        dimensionpara.ValMin = 0
                                                        value = Resources.str_short_tolerance_from_general_table & value & Resources.str_tolerance_invalid_issue01
                                                    End Try

                                                End If


                                                ' Dimvalue is the nominal value plus the mode's
                                                ' offset. CUSTOM interpolates from the lower limit:
                                                ' a NomVal of 0.05 with ValMin -0.0001, ValMax
                                                ' 0.0002 and 25 percent gives 0.05 - 0.0001 + 0.0003
                                                ' × 0.25 = 0.049975. The percentage is not clamped,
                                                ' so values outside 0 to 100 land outside the
                                                ' tolerance band.
                                                If ToleranceTypeValue = cTolTool.TOLERANCE_TYPE_VALUE.MIN Then
                                                    dimensionpara.Dimvalue = dimensionpara.NomVal + dimensionpara.ValMin
                                                Else
                                                    If ToleranceTypeValue = cTolTool.TOLERANCE_TYPE_VALUE.MID Then
                                                        dimensionpara.Dimvalue = dimensionpara.NomVal + dimensionpara.ValMid
                                                    Else
                                                        If ToleranceTypeValue = cTolTool.TOLERANCE_TYPE_VALUE.MAX Then
                                                            dimensionpara.Dimvalue = dimensionpara.NomVal + dimensionpara.ValMax
                                                        Else
                                                            If ToleranceTypeValue = cTolTool.TOLERANCE_TYPE_VALUE.CUSTOM Then
                                                                dimensionpara.Dimvalue = dimensionpara.NomVal + dimensionpara.ValMin + (dimensionpara.ValMax - dimensionpara.ValMin) * ToleranceDimPercent / 100.0
                                                            Else
                                                                'dim wert
                                                                dimensionpara.Dimvalue = dimensionpara.NomVal + dimensionpara.ValMid
                                                            End If
                                                        End If
                                                    End If
                                                End If

                                                '== only set tolerance for non-zero tolerance available! 20.01.2022
                                                Dim boolean_tolerance_set As Boolean = True
                                                Dim strTolerance_notset As String = ""
                                                ' When both offsets are within 1e-9 of zero there is
                                                ' no band to move within, so the value is left
                                                ' unchanged; the tolerance is set to none and the
                                                ' row is logged with an extra no-change line.
                                                If Math.Abs(dimensionpara.ValMin) < 0.000000001 And Math.Abs(dimensionpara.ValMax) < 0.000000001 Then
                                                    strTolerance_notset = dimensionpara.Dimname & " @ " & dimensionpara.FeatName
                                                    boolean_tolerance_set = False
                                                End If

                                                If boolean_tolerance_set Then

                                                    '== Neue Style zuweisen, Die Hälfte der Toleranz oben und unten anzeigen, 10.10.2020
                                                    Dim primary_value_only As Boolean = True
                                                    ' These display settings are defaults, overwritten
                                                    ' with the dimension's own display settings when it
                                                    ' can be selected, so EditDimensionProperties below
                                                    ' passes the current settings back.
                                                    Dim tol_style_usecustompropertysetting As Long = -2
                                                    Dim tol_styles_arrowhead1 As Boolean = False
                                                    Dim tol_styles_numericarrowsecondaryvalue1 As Integer = 2
                                                    Dim tol_styles_arrowdimensiontype1 As Integer = 1
                                                    Dim tol_styles_specialcharacter1 As Integer = 1

                                                    Dim tol_styles_showdimensionname As Boolean = True
                                                    Dim strDimname As String = dimension.GetNameForSelection
                                                    'Add DimensionToleranceChange 13.10.2020 without updating model, rebuilt complete at the end of the code
                                                    swmodel.ClearSelection2(True)
                                                    ' Selecting the dimension by its selection name
                                                    ' gives access to its DisplayDimension, whose
                                                    ' annotation is made visible before its settings are
                                                    ' read. If the selection fails, the defaults above
                                                    ' are used.
                                                    If swmodel.Extension.SelectByID2(strDimname, "DIMENSION", 0, 0, 0, False, -1, Nothing, 0) Then
                                                        Dim dimselected As DisplayDimension = CType(CType(swmodel.SelectionManager, SelectionMgr).GetSelectedObject6(1, -1), DisplayDimension)
                                                        If Not IsNothing(dimselected) Then
                                                            dimselected.GetAnnotation().Visible = swAnnotationVisibilityState_e.swAnnotationVisible
                                                            primary_value_only = dimselected.GetUseDocPrecision()
                                                            tol_style_usecustompropertysetting = dimselected.GetPrimaryPrecision
                                                            tol_styles_arrowhead1 = dimselected.GetArrowHeadStyle2(tol_styles_arrowdimensiontype1, tol_styles_specialcharacter1)
                                                            tol_styles_numericarrowsecondaryvalue1 = dimselected.ArrowSide
                                                            tol_styles_showdimensionname = dimselected.ShowDimensionValue
                                                        End If
                                                    End If

                                                    ' The new value is written only in the active
                                                    ' configuration; other configurations keep their
                                                    ' values.
                                                    Dim errorcode As Long = dimension.SetSystemValue3(dimensionpara.Dimvalue, swSetValueInConfiguration_e.swSetValue_InThisConfiguration, Nothing)

                                                    ' The limits are re-expressed relative to the new
                                                    ' value so that the tolerance band stays where it
                                                    ' was. In millimetres: a 50 nominal with -0.1/+0.2
                                                    ' set to MIN (49.9) gives offsets 0 and +0.3.
                                                    Dim newvalMin As Double = dimensionpara.NomVal + dimensionpara.ValMin - dimensionpara.Dimvalue
                                                    Dim newvalMax As Double = dimensionpara.NomVal + dimensionpara.ValMax - dimensionpara.Dimvalue

                                                    '== Bei Option "entfernen" einfach Tolerances deaktivieren

                                                    If GetOptions.RemoveTolerance Then
                                                        ' With RemoveTolerance on, the re-based limits are
                                                        ' still passed but with tolerance-type argument 0,
                                                        ' and the type is then set to none, so only the
                                                        ' moved value remains.
                                                        swmodel.Extension.EditDimensionProperties(0, newvalMax, newvalMin, "", "", primary_value_only, tol_style_usecustompropertysetting, tol_styles_numericarrowsecondaryvalue1, tol_styles_arrowhead1, tol_styles_arrowdimensiontype1, tol_styles_specialcharacter1, "", "", tol_styles_showdimensionname, "", "", "", False, swInConfigurationOpts_e.swThisConfiguration, Nothing)
                                                        tolerance.Type = swTolType_e.swTolNONE
                                                    Else
                                                        'it works but vpdm must be different!!!
                                                        Dim tolerance_type_now As Integer = tolerance.Type
                                                        Select Case tolerance_type_now
                                                            Case swTolType_e.swTolNONE
                                                                tolerance.Type = tolerance_type_now
                                                                tolerance.Type = swTolType_e.swTolBILAT
                                                                tolerance.Type = tolerance_type_now
                                                            Case Else

                                                        End Select
                                                        ' Otherwise the tolerance is rewritten with first
                                                        ' argument 2 and the re-based limits, in the current
                                                        ' configuration only.
                                                        swmodel.Extension.EditDimensionProperties(2, newvalMax, newvalMin, "", "", primary_value_only, tol_style_usecustompropertysetting, tol_styles_numericarrowsecondaryvalue1, tol_styles_arrowhead1, tol_styles_arrowdimensiontype1, tol_styles_specialcharacter1, "", "", tol_styles_showdimensionname, "", "", "", False, swInConfigurationOpts_e.swThisConfiguration, Nothing)
                                                    End If


                                                    ' The SetSystemValue3 result decides whether the row
                                                    ' shows the template with new values or the fixed
                                                    ' no-new-tolerance message; the tolerance edit above
                                                    ' has already happened either way.
                                                    If errorcode = CLng(swSetValueReturnStatus_e.swSetValue_Successful) Then
                                                        If create_log_file Then
                                                            WriteLogFileRow(swmodel, stream_writer_logfile, dimensionpara, True, str_tolerance_config_name, GetOptions.RowText)
                                                        End If

                                                    Else
                                                        If create_log_file Then
                                                            WriteLogFileRow(swmodel, stream_writer_logfile, dimensionpara, False, str_tolerance_config_name, GetOptions.RowText)
                                                        End If
                                                    End If
                                                Else
                                                    tolerance.Type = swTolType_e.swTolNONE
                                                    If create_log_file Then
                                                        WriteLogFileRow(swmodel, stream_writer_logfile, dimensionpara, True, str_tolerance_config_name, GetOptions.RowText)
                                                    End If

                                                    ' Called without the create_log_file check because
                                                    ' WriteLogLine itself ignores a missing writer.
                                                    WriteLogLine(stream_writer_logfile, Resources.str_tolerance_mid_is_zero_no_tolerance_set & strTolerance_notset & Resources.str_no_change_at_this_dimension)
                                                End If
                                            End If
                                        End If
                                    Catch ex As Exception
                                        ' Any exception for a single dimension is logged, when a
                                        ' log exists, and the loop continues with the next record.
                                        If create_log_file Then
                                            stream_writer_logfile.WriteLine(Resources.dimension_can_not_processed & dimensionpara.Dimname & Resources.at_feature & str_tolerance_config_name & Resources.please_check_this_dimension)
                                        End If
                                    End Try
                                End If

                                If Not Me.IsLicensed Then
                                    col_selected_dimensions_counter = col_selected_dimensions_counter + 1
                                End If
                            End If
                        Next

                        ' A single rebuild follows all the edits instead of one per dimension.
                        ' With ShowOrgConf, the start configuration is re-activated and rebuilt;
                        ' otherwise the tolerance configuration stays active.
                        swmodel.EditRebuild3()

                        If ShowOrgConf Then
                            swmodel.ShowConfiguration2(str_startconfig_name)
                            swmodel.EditRebuild3()
                        End If
                        If create_log_file Then
                            stream_writer_logfile.Close()
                        End If
                        ' Reached only after the loop, including after an early stop for an
                        ' unlicensed run, so such a run still returns True.
                        SetDimensionToToleranceValues = True
                    End If

                End If

            End If
        End Function

        ''' <summary>
        ''' Maps a point given in sketch coordinates into model space and tests whether the model
        ''' edge selected there is a circular edge between exactly two faces that pass
        ''' FacesSharedEdgeSameDir. It returns False whenever a step finds nothing. The selection is
        ''' cleared first, and the edge remains selected afterwards.
        ''' </summary>
        Private Function CheckHoleEdgeAtPosition(ByVal swmodel As ModelDoc2, ByRef swSketch As Sketch, ByVal posX As Double, ByVal posY As Double, ByVal posZ As Double) As Boolean
            CheckHoleEdgeAtPosition = False
            '----------------------------------
            'aus den Punkt, die Kanten darunter basierend auf Koorinaten 3D ermitteln
            ' aus der Kante, den Kreis... darunter basierend auf Ergebnis der Kante 
            'liegen alle Punkt auf einem Zylinder mit dem gleichen Radius????
            '  ====> Ja Kreis geschlossen darstellen
            '  ====> Nein Bohrung zu Lokalnamen

            '=== Hole daten für die Umrechnungstransformatrin Modelraum - Skizzenraum
            If (Not IsNothing(swmodel)) AndAlso (Not IsNothing(swSketch)) Then
                Dim skettranform As MathTransform = swSketch.ModelToSketchTransform
                ' Inverting the model-to-sketch transform gives the sketch-to-model mapping
                ' applied to the point below.
                skettranform = skettranform.Inverse
                Dim foo(2) As Double
                foo(0) = posX
                foo(1) = posY
                foo(2) = posZ

                Dim stlSeed As Object = foo
                ' The three coordinates become a MathPoint so that the transform can be applied
                ' with MultiplyTransform.
                Dim point As MathPoint = CType(m_swapp.GetMathUtility(), MathUtility).CreatePoint((stlSeed))
                point = point.MultiplyTransform(skettranform)

                swmodel.ClearSelection2(True)
                Dim swSelMgr As SelectionMgr = CType(swmodel.SelectionManager, SelectionMgr)
                ' The edge is chosen by the mapped model-space coordinates alone; when nothing is
                ' selected there, the result stays False.
                If swmodel.Extension.SelectByID2("", "EDGE", point.ArrayData(0), point.ArrayData(1), point.ArrayData(2), False, -1, Nothing, 0) Then
                    Dim myEntity As Object
                    myEntity = swSelMgr.GetSelectedObject6(1, -1)

                    If Not IsNothing(myEntity) Then
                        ' Only circular edges qualify; each of the two adjacent faces is reached
                        ' through the face of its first loop.
                        If CType(myEntity.GetCurve(), Curve).IsCircle Then
                            Dim fArray As Object = myEntity.GetTwoAdjacentFaces2()

                            If Not IsNothing(fArray) Then
                                If UBound(fArray) = 1 Then 'count = 2 im zweidimensionalen bei vbNET, kaum zu glauben, 12.04.2022
                                    Dim newLoop As Loop2 = CType(fArray(0).GetFirstLoop, Loop2) ' Get one of the two adjacent faces
                                    Dim fcFace As Face2
                                    Dim fcFace2 As Face2
                                    If Not newLoop Is Nothing Then
                                        fcFace = CType(newLoop.GetFace(), Face2)

                                        newLoop = CType(fArray(1).GetFirstLoop(), Loop2) ' Get other adjacent face
                                        If Not newLoop Is Nothing Then
                                            fcFace2 = CType(newLoop.GetFace(), Face2)
                                            ' When the first adjacent face lies on a plane it is
                                            ' passed first; otherwise the second face is passed
                                            ' first.
                                            If CType(fcFace.GetSurface(), Surface).IsPlane() Then
                                                '== Nur Flächen gleicher Richtung hier erzeugen
                                                CheckHoleEdgeAtPosition = FacesSharedEdgeSameDir(fcFace, fcFace2, Nothing)
                                            Else
                                                '== Nur Flächen gleicher Richtung hier erzeugen
                                                CheckHoleEdgeAtPosition = FacesSharedEdgeSameDir(fcFace2, fcFace, Nothing)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If


            End If

        End Function
        '----------------------------------
        'alle dimensions from part abarbeiten, die wichtigen(masse) einsammeln
        'alle dimensions mit namen und featuren, auch pattern einsammeln
        Private Function CollectHoleDimension(ByVal swmodel As ModelDoc2, ByRef swDispdim As DisplayDimension, ByRef m_colMidDimPara As Collection) As Boolean

            ' Derives a reference point and its sketch from what the dimension is attached to,
            ' then asks CheckHoleEdgeAtPosition whether a circular hole edge lies there. On True,
            ' the display dimension itself is added to the collection passed in, and the result
            ' becomes the record's DimIgnoreHole flag in CollectDimsFromPart. A missing model,
            ' dimension, annotation or attachment data returns False.
            Dim my_attached_entities As Object
            Dim my_attached_types As Object
            Dim posx As Double
            Dim posy As Double
            Dim posz As Double

            Dim myseg1 As SketchSegment = Nothing
            Dim myseg2 As SketchSegment = Nothing
            Dim mypoint1 As SketchPoint = Nothing
            Dim mypoint2 As SketchPoint = Nothing
            Dim b1, b2 As Boolean
            Dim p1, p2 As Double
            Dim eval As Object
            Dim Annot As Annotation
            Dim myskets As Sketch = Nothing

            CollectHoleDimension = False

            '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            'prüfen ob valide
            If IsNothing(swmodel) Then
                Return CollectHoleDimension
            End If

            If IsNothing(swDispdim) Then
                Return CollectHoleDimension
            End If

            Annot = swDispdim.GetAnnotation()
            If IsNothing(Annot) Then
                Return CollectHoleDimension
            End If

            my_attached_entities = Annot.GetAttachedEntities3()
            If IsNothing(my_attached_entities) Then
                Return CollectHoleDimension
            End If

            my_attached_types = Annot.GetAttachedEntityTypes()
            If IsNothing(my_attached_types) Then
                Return CollectHoleDimension
            End If

            ' UBound 0 means one attached entity, and 1 means two. Three or more attachments, or
            ' type combinations not handled below, leave the sketch Nothing and the result False.
            Select Case UBound(my_attached_entities)
                Case 0 'Model angedockt nur an 1 Skizze
                    If my_attached_types(0) = swSelectType_e.swSelSKETCHSEGS Then
                        myseg1 = CType(my_attached_entities(0), SketchSegment)
                        Dim mycurve As Curve = CType(myseg1.GetCurve, Curve)
                        mycurve.GetEndParams(p1, p2, b1, b2)
                        ' A single sketch segment is evaluated halfway between its end parameters;
                        ' for example, parameters 0 and 2 give 1.
                        eval = mycurve.Evaluate2((p2 - p1) / 2 + p1, 0) 'mitte

                        posx = eval(0)
                        posy = eval(1)
                        posz = eval(2)
                        myskets = myseg1.GetSketch
                    End If
                Case 1 'Model angedockt nur an 2 Punkte
                    If (my_attached_types(0) = swSelectType_e.swSelSKETCHPOINTS) And (my_attached_types(1) = swSelectType_e.swSelSKETCHPOINTS) Then
                        mypoint1 = CType(my_attached_entities(0), SketchPoint)
                        mypoint2 = CType(my_attached_entities(1), SketchPoint)

                        ' With two sketch points, the one with the larger X is used, and the
                        ' second point on a tie; the sketch is taken from the first point.
                        If (mypoint1.X > mypoint2.X) Then
                            posx = mypoint1.X
                            posy = mypoint1.Y
                            posz = mypoint1.Z
                        Else
                            posx = mypoint2.X
                            posy = mypoint2.Y
                            posz = mypoint2.Z
                        End If
                        myskets = mypoint1.GetSketch
                    ElseIf (my_attached_types(0) = swSelectType_e.swSelSKETCHPOINTS) And (my_attached_types(1) = swSelectType_e.swSelSKETCHSEGS) Then
                        ' Punkt + Skizze
                        mypoint1 = CType(my_attached_entities(0), SketchPoint)
                        myseg1 = CType(my_attached_entities(1), SketchSegment)
                        ' A point plus a segment, in either order, resolves to the segment end
                        ' nearest the point and to the point's sketch.
                        myskets = GetSketchPositionFromPointAndSegment(mypoint1, myseg1, posx, posy, posz)
                    ElseIf (my_attached_types(1) = swSelectType_e.swSelSKETCHPOINTS) And (my_attached_types(0) = swSelectType_e.swSelSKETCHSEGS) Then
                        ' Punkt + Skizze
                        mypoint1 = CType(my_attached_entities(1), SketchPoint)
                        myseg1 = CType(my_attached_entities(0), SketchSegment)
                        myskets = GetSketchPositionFromPointAndSegment(mypoint1, myseg1, posx, posy, posz)
                    ElseIf (my_attached_types(0) = swSelectType_e.swSelSKETCHSEGS) And (my_attached_types(1) = swSelectType_e.swSelSKETCHSEGS) Then
                        ' Skizze + Skizze
                        myseg1 = CType(my_attached_entities(0), SketchSegment)
                        myseg2 = CType(my_attached_entities(1), SketchSegment)
                        ' Two segments are used only when neither is an arc; otherwise no sketch
                        ' is set and the result is False.
                        If (Not (myseg1.GetType = swSketchSegments_e.swSketchARC)) And (Not (myseg2.GetType = swSketchSegments_e.swSketchARC)) Then
                            myskets = GetSketchPositionFromSegments(myseg1, myseg2, posx, posy, posz)
                        Else
                            myskets = Nothing
                        End If
                    End If
                Case Else
            End Select

            'Wir haben jetzt die Skizze zum Model.... und den Bezugspunkt im Modelraum
            'ermittel des jeweiligen Geggenstücks im Part.... Skizzenname losgelöst von der Konfiguration daher aktuell
            If Not myskets Is Nothing Then
                If CheckHoleEdgeAtPosition(swmodel, myskets, posx, posy, posz) Then
                    CollectHoleDimension = True
                    m_colMidDimPara.Add(Item:=swDispdim)
                End If
            End If

        End Function

        '''------------------------------------------------------------------------
        ''' 
        Private Function GetSketchPositionFromPointAndSegment(ByRef mypoint1 As SketchPoint, ByRef myseg1 As SketchSegment, ByRef posx As Double, ByRef posy As Double, ByRef posz As Double) As Sketch

            '-----------------------------------
            'den namen der Skizze Point(3D) Line
            ' Point(2D), Line(ARC&LAster, Can deliver more than one result --> fast out)
            'den namen der skizze Point(3D) Line
            'die 3d koordinaten vpm Punkt zurückliefern
            'die 2D Koordinate vom Punkt zuruckliefern
            Dim pointx, pointy, pointz As Double
            ' Returns through posx, posy and posz whichever end of the segment lies closer to the
            ' point, and returns the point's sketch as the result. For example, point (0,0,0) with
            ' ends (1,0,0) and (3,0,0) picks (1,0,0); equal distances pick the end point.
            Dim myCurve As Curve
            Dim bclosed, bperiodic As Boolean
            Dim atcurvestartpoint, atcurveendpoint As Object
            Dim linestartpointsminuspointpoint(2), lineendpointscurveminuspointpoint(2) As Double
            GetSketchPositionFromPointAndSegment = Nothing
            pointx = mypoint1.X
            pointy = mypoint1.Y
            pointz = mypoint1.Z
            ' Lines supply their end points directly; other segments are evaluated at their
            ' curve's end parameters.
            If myseg1.GetType = swSketchSegments_e.swSketchLINE Then
                'bei line ist es super einfach
                atcurvestartpoint = CType(myseg1, Object).GetStartPoint2
                atcurveendpoint = CType(myseg1, Object).GetEndPoint2
            Else
                myCurve = CType(myseg1.GetCurve(), Curve)
                Dim startparam, endparam As Double
                myCurve.GetEndParams(startparam, endparam, bclosed, bperiodic)
                atcurvestartpoint = myCurve.Evaluate2(startparam, 0)
                atcurveendpoint = myCurve.Evaluate2(endparam, 0)
            End If
            linestartpointsminuspointpoint(0) = atcurvestartpoint(0) - pointx
            linestartpointsminuspointpoint(1) = atcurvestartpoint(1) - pointy
            linestartpointsminuspointpoint(2) = atcurvestartpoint(2) - pointz
            lineendpointscurveminuspointpoint(0) = atcurveendpoint(0) - pointx
            lineendpointscurveminuspointpoint(1) = atcurveendpoint(1) - pointy
            lineendpointscurveminuspointpoint(2) = atcurveendpoint(2) - pointz

            ' Straight-line distances from the point to each end are compared, and the strictly
            ' smaller one wins.
            If (Math.Sqrt(linestartpointsminuspointpoint(0) * linestartpointsminuspointpoint(0) + linestartpointsminuspointpoint(1) * linestartpointsminuspointpoint(1) + linestartpointsminuspointpoint(2) * linestartpointsminuspointpoint(2)) < Math.Sqrt(lineendpointscurveminuspointpoint(0) * lineendpointscurveminuspointpoint(0) + lineendpointscurveminuspointpoint(1) * lineendpointscurveminuspointpoint(1) + lineendpointscurveminuspointpoint(2) * lineendpointscurveminuspointpoint(2))) Then
                posx = atcurvestartpoint(0)
                posy = atcurvestartpoint(1)
                posz = atcurvestartpoint(2)
            Else
                posx = atcurveendpoint(0)
                posy = atcurveendpoint(1)
                posz = atcurveendpoint(2)
            End If

            GetSketchPositionFromPointAndSegment = mypoint1.GetSketch

        End Function

        '''-----------------------------------------------------------------------------
        '''option, add sketch name to paremeters for addressing the start or endpoint 
        Private Function GetSketchPositionFromSegments(ByRef myseg3 As SketchSegment, ByRef myseg4 As SketchSegment, ByRef posx As Double, ByRef posy As Double, ByRef posz As Double) As Sketch

            '-------------------------------------------------------------------------------------
            'das kleinste Stück und/oder X wert....
            Dim mycurve3, mycurve4 As Curve
            Dim bclosed As Boolean
            Dim bperiodic As Boolean
            Dim startpointline3, endpointline3, startpointline4, endpointline4 As Object
            ' Picks the segment whose start point has the larger X and returns its sketch. posx
            ' becomes that start X and posy the smaller of its start and end Y; posz is set to 0
            ' only when the start Y is the smaller, otherwise it keeps the caller's value. Equal
            ' start X falls through both tests and returns Nothing, as does a missing first
            ' segment or any missing end point. For example, starts (5,1) and (3,0) choose the
            ' first segment.
            GetSketchPositionFromSegments = Nothing

            If IsNothing(myseg3) Then
                Return Nothing
            End If

            mycurve3 = myseg3.GetCurve

            Dim StartParam As Double

            Dim EndParam As Double
            If myseg3.GetType = swSketchSegments_e.swSketchLINE Then
                startpointline3 = CType(myseg3, Object).GetStartPoint2
                endpointline3 = CType(myseg3, Object).GetEndPoint2
            Else
                mycurve3 = CType(myseg3.GetCurve, Curve)
                mycurve3.GetEndParams(StartParam, EndParam, bclosed, bperiodic)
                startpointline3 = mycurve3.Evaluate2(StartParam, 0)
                endpointline3 = mycurve3.Evaluate2(EndParam, 0)
            End If

            If myseg4.GetType = swSketchSegments_e.swSketchLINE Then
                startpointline4 = CType(myseg4, Object).GetStartPoint2
                endpointline4 = CType(myseg4, Object).GetEndPoint2
            Else
                mycurve4 = CType(myseg4.GetCurve, Curve)
                mycurve4.GetEndParams(StartParam, EndParam, bclosed, bperiodic)
                startpointline4 = mycurve4.Evaluate2(StartParam, 0)
                endpointline4 = mycurve4.Evaluate2(EndParam, 0)
            End If


            If IsNothing(startpointline3) Then
                Return Nothing
            End If

            If IsNothing(startpointline4) Then
                Return Nothing
            End If

            If IsNothing(endpointline3) Then
                Return Nothing
            End If

            If IsNothing(endpointline4) Then
                Return Nothing
            End If

            If startpointline3(0) > startpointline4(0) Then

                posx = startpointline3(0)
                ' Zuweisung des AB-Punkts, bei leichten abweichungen, Pinnugn binden, 
                If startpointline3(1) < endpointline3(1) Then
                    posy = startpointline3(1)
                    posz = 0
                Else
                    posy = endpointline3(1)
                End If

                Return myseg3.GetSketch
            End If

            If startpointline4(0) > startpointline3(0) Then
                posx = startpointline4(0)
                If startpointline4(1) < endpointline4(1) Then
                    posy = startpointline4(1)
                    posz = 0
                Else
                    posy = endpointline4(1)
                End If
                Return myseg4.GetSketch
            End If

        End Function

        '==================================================================================
        Public Shared Function IsNumericEqual(ByVal wert1 As Double, ByVal wert2 As Double) As Boolean
            ' True when the values differ by less than 1e-6 on either side, with the bounds
            ' excluded; for example, 1.0 and 1.0000005 are equal, while 1.0 and 1.000002 are not.
            Return wert2 > (wert1 - 0.000001) And wert2 < (wert1 + 0.000001)
        End Function


        '------------------------------------------------------------------------------------
        Private Sub CollectDimsFromPart(ByVal swmodel As ModelDoc2, ByRef m_ColDimensionsPart As Collection, ByRef m_ColDimensionsWeldment As Collection)

            ' Walks every feature in tree order and each of its display dimensions, handling a
            ' dimension only the first time its full name is seen. It classifies each dimension by
            ' dimension type and feature type name and passes it, with the resulting flags, to
            ' configureDimensionPropertiesLocalname. Records go to m_ColDimensionsWeldment, which
            ' is cleared first; hole display dimensions go to m_ColDimensionsPart. A Nothing
            ' record collection returns before anything happens.
            Dim swFeat As Feature
            Dim swDispDim As DisplayDimension

            If IsNothing(m_ColDimensionsWeldment) Then
                Return
            End If

            m_ColDimensionsWeldment.Clear()

            If IsNothing(swmodel) Then
                Return
            End If
            ' At this point swFeat is pointing to the very first feature
            ' of the part.

            swFeat = swmodel.FirstFeature()

            Dim sFeatureName_ownerfeature As String
            Dim sFeatureType As String
            Dim swownerfeat As Feature
            Dim coldimnames As New Microsoft.VisualBasic.Collection()

            ' Traverse through each feature
            Do Until swFeat Is Nothing

                ' For features with an owner, the owner's name is stored as the record's feature
                ' name.
                swownerfeat = swFeat.GetOwnerFeature

                sFeatureType = swFeat.GetTypeName2
                If Not swownerfeat Is Nothing Then
                    sFeatureName_ownerfeature = swownerfeat.Name
                Else
                    sFeatureName_ownerfeature = swFeat.Name
                End If


                swDispDim = swFeat.GetFirstDisplayDimension

                ' Traverse through dimensions
                Do Until swDispDim Is Nothing

                    Dim angular_tol As Boolean = False
                    Dim tol_enabled_for_rotationfeatures As Boolean = False
                    Dim tol_enable_circularpattern As Boolean = False
                    Dim tol_enable_linear_distance_check_pattern As Boolean = False
                    Dim tol_enable_filletfeature_file_check As Boolean = False

                    Dim dimension As Dimension = CType(swDispDim.GetDimension, Dimension)
                    ' The tolerance type read here is not used for filtering;
                    ' configureDimensionPropertiesLocalname reads it again and decides.
                    Dim tolerance_type As Long = dimension.Tolerance.Type
                    Dim dimname As String = dimension.FullName
                    Dim exists_already As Boolean = False

                    ' The duplicate check is a linear scan over every name seen so far, so the
                    ' first feature that shows a dimension wins and later appearances are ignored.
                    For icounter As Integer = 1 To coldimnames.Count
                        If dimname = coldimnames.Item(icounter) Then
                            exists_already = True
                        End If
                    Next


                    '==== nur weitermachen wenn die Dimension noch nciht bearbeitet wurde
                    If (Not exists_already) Then

                        coldimnames.Add(dimension.FullName)

                        Select Case swDispDim.Type2
                            Case swDimensionType_e.swDiameterDimension
                                ' Flex features set the hole flag without a geometric test; the
                                ' variable angular_tol ends up in DimIgnoreHole. Other diameter
                                ' dimensions get the flag only when CollectHoleDimension confirms
                                ' a hole edge.
                                If sFeatureType = "Flex" Then

                                    angular_tol = True
                                Else
                                    angular_tol = CollectHoleDimension(swmodel, swDispDim, m_ColDimensionsPart)
                                End If
                            Case swDimensionType_e.swRadialDimension
                                If sFeatureType = "Flex" Then
                                    angular_tol = True
                                Else
                                    ' Radial dimensions of weld fillets get the fillet flag
                                    ' instead of going through the hole test.
                                    If sFeatureType = "FilletWeldFeat" Then
                                        tol_enable_filletfeature_file_check = True
                                    Else
                                        angular_tol = CollectHoleDimension(swmodel, swDispDim, m_ColDimensionsPart)
                                    End If
                                End If
                            Case swDimensionType_e.swAngularDimension
                                ' Feature type names decide the flag: the first list sets the
                                ' rotation flag, the second sets the circular-pattern flag, and
                                ' other angular dimensions get neither.
                                If (sFeatureType = "RefPlaneRotFt") Or (sFeatureType = "RevLibProfile") Or (sFeatureType = "CirPatternFtSolidPattern") Then
                                    tol_enabled_for_rotationfeatures = True
                                Else
                                    If (sFeatureType = "CirPatternFt") Or (sFeatureType = "MultiCirFt") Or (sFeatureType = "CirPatternFtSolid") Then
                                        tol_enable_circularpattern = True
                                    End If
                                End If
                            Case swDimensionType_e.swLinearDimension
                                ' Linear dimensions in the listed pattern-type features get the
                                ' pattern flag. Otherwise, only dimensions whose GetText(1) reads
                                ' TWEAK go through the hole test.
                                If (sFeatureType = "CirPatternFt") Or (sFeatureType = "MultiCirFt") Or (sFeatureType = "CirPatternFtSolid") Or (sFeatureType = "LPattern") Or (sFeatureType = "CurvePattern") Or (sFeatureType = "PropDataFt") Then
                                    tol_enable_linear_distance_check_pattern = True
                                Else
                                    If (swDispDim.GetText(1) = "TWEAK") Then
                                        angular_tol = CollectHoleDimension(swmodel, swDispDim, m_ColDimensionsPart)
                                    End If
                                End If
                            Case Else

                        End Select


                        ' Every first-seen dimension reaches this call, flagged or not; the callee
                        ' still filters out driven, read-only and basic/min/max dimensions.
                        configureDimensionPropertiesLocalname(swDispDim, sFeatureName_ownerfeature,
                                                     angular_tol,
                                                     tol_enabled_for_rotationfeatures,
                                                     tol_enable_circularpattern,
                                                     tol_enable_linear_distance_check_pattern,
                                                     tol_enable_filletfeature_file_check,
                                                     m_ColDimensionsWeldment)


                    End If
                    swDispDim = swFeat.GetNextDisplayDimension(swDispDim)
                Loop

                swFeat = swFeat.GetNextFeature()

            Loop

        End Sub

        ''' <summary>
        ''' Selects, in append mode, the annotations of all records whose ignore flags match an
        ''' enabled option, using the same any-of test as SetDimensionToToleranceValues; each
        ''' annotation is made visible before it is selected. The existing selection is not cleared,
        ''' so earlier selections remain. Records without a display dimension are skipped.
        ''' </summary>
        Public Sub selectdimensions(ByVal swModel As ModelDoc2, ByVal bAutoFindHoles As Boolean, ByVal bAutoFindAngleDimsRotationFeatures As Boolean, ByVal bAutoFindAngleDimsCircularPattern As Boolean, ByVal bAutoFindLinearDistanceDimsPattern As Boolean, ByVal bAutoFindLinearDimFilletFeature As Boolean)

            If Not IsNothing(swModel) AndAlso Not IsNothing(m_colMidDimPara) Then
                For i As Integer = 1 To m_colMidDimPara.Count
                    Dim dimensionpara As cMidDimPara = CType(m_colMidDimPara(i), cMidDimPara)
                    If (Not IsNothing(dimensionpara)) AndAlso (Not IsNothing(dimensionpara.DispDim)) Then

                        If (bAutoFindHoles And dimensionpara.DimIgnoreHole) Or
                            (bAutoFindAngleDimsRotationFeatures And dimensionpara.DimIgnoreAngleDimsRotationFeatures) Or
                            (bAutoFindAngleDimsCircularPattern And dimensionpara.DimIgnoreAngleDimsCircularPattern) Or
                            (bAutoFindLinearDistanceDimsPattern And dimensionpara.DimIgnoreLinearDistanceDimsPattern) Or
                            (bAutoFindLinearDimFilletFeature And dimensionpara.DimIgnoreLinearDimFilletFeature) Then

                            Dim Annot As Annotation = CType(dimensionpara.DispDim.GetAnnotation, Annotation)

                            If Not IsNothing(Annot) Then
                                Annot.Visible = 1
                                Annot.Select2(True, 1)
                            End If

                        End If
                    End If
                Next
            End If
        End Sub

        ''''------------------------------------------------------------------------------------
        Public Enum TOLERANCE_TYPE_VALUE
            ''' <summary>
            ''' MID has the value 0, so the enum's default value is MID.
            ''' SetDimensionToToleranceValues handles any value other than MIN, MAX and CUSTOM like
            ''' MID.
            ''' </summary>
            MID = 0
            MIN = 1
            MAX = 2
            CUSTOM = 3
        End Enum

        ''''------------------------------------------------------------------------------------
        ''''--> set by form ####
        Public Enum WHICH_CONFIGURATION
            ACTIVE = 0
            ALL = 1
        End Enum

    End Class
End Namespace
