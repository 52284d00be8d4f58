Option Strict On
Option Explicit On

Imports PWInspect.DraveTra
Imports System

Namespace My
    
    '''<summary>
    '''  Eine stark typisierte Ressourcenklasse zum Suchen von lokalisierten Zeichenfolgen usw.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class Resources
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Gibt die zwischengespeicherte ResourceManager-Instanz zurück, die von dieser Klasse verwendet wird.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(0), GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Überschreibt die CurrentUICulture-Eigenschaft des aktuellen Threads für alle
        '''  Ressourcenzuordnungen, die diese stark typisierte Ressourcenklasse verwenden.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property CMDITEMALIGNALLPS() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(42), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CMDITEMALIGNALLPSHINT() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(80), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CMDITEMALIGNPSHINT() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(126), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CMDITEMALIGNPSNAME() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(166), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CMDITEMAUTOALIGNALLPS() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(206), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CMDITEMAUTOALIGNALLPSHINT() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(252), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CMDITEMAUTOMATICHINT() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(306), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CMDITEMAUTOMATICNAME() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(350), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CMDITEMDELETEPSHINT() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(394), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CMDITEMDELETEPSNAME() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(436), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CMDITEMHELPHINT() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(478), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CMDITEMHELPNAME() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(512), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CMDITEMINFOHINT() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(546), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CMDITEMINFONAME() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(580), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CMDITEMOPTIONSHINT() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(614), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CMDITEMOPTIONSNAME() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(654), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CMDITEMPSEDIT() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(694), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CMDITEMPSEDITHINT() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(724), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CMDITEMPSEDITNAME() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(762), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CMDITEMPSONLYHINT() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(800), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CMDITEMPSONLYNAME() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(838), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CMDITEMSEARCHPS() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(876), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CMDITEMSEARCHPSHINT() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(910), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CMDITEMUPDATETABLEHINT() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(952), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CMDITEMUPDATETABLENAME() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(1000), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DAYSTEXT() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(1048), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DAYTEXT() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(1068), resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property EditX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(1086), resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERROR_EXCEL_TEMPLATE_NOT_EXISTS() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(1100), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERROR_OUTPUT_PATH_NOT_EXISTS() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(1166), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERROR_QDAS_MAPPINGFILE_NOT_EXISTS() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(1226), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERROR_WORD_TEMPLATE_NOT_EXISTS() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(1296), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERRORCHECKTEMPLATE() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(1360), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERRORCREATEXLS() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(1400), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERROREXCELSORT() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(1432), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERRORLICNOTAVAILABLE1() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(1464), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERRORLICNOTAVAILABLEDEMO() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(1510), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERRORMISSINGBALLOONFILE() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(1562), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERRORMSG() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(1612), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERRORNODOC() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(1632), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERRORNODRW() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(1656), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERRORNOEXCEL() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(1680), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERRORNOTABLEINWORD() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(1708), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERRORNOWORD() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(1748), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERRORNOWORDDOC() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(1774), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERRORPDFNOTFOUND() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(1806), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERRORSAVEDOCUMENT() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(1842), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERRORSELECTWORDTABLE() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(1880), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERRORSERIALINVALID1() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(1924), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERRORSERIALINVALID2() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(1966), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERRORTXTDEMO() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(2008), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERRORTXTDEMO1() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(2036), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERRORTXTDEMO2() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(2066), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERRORTXTGURU1() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(2096), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERRORTXTGURU2() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(2126), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERRORTXTINVALID() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(2156), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERRORTXTLICENSE() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(2190), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERRORUPDATEPROPINEXCEL() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(2224), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERRORWORDCOLUMNS() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(2272), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EXTPDF() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(2308), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_BSHOWBLOCKSINBROKENVIEWS_TIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(2324), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PMPCHECKBSHOWBLOCKSINBROKENVIEWS() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(2400), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSAUTO_CAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(2484), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSAUTO_TIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(2532), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSFORM1_CAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(2572), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSFORM1_TIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(2622), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSFORM2_CAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(2664), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSFORM2_TIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(2714), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSFORM3_CAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(2756), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSFORM3_TIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(2806), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSFORM4_CAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(2848), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSFORM4_TIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(2898), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSFORM5_CAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(2940), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSFORM5_TIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(2990), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSFORM6_CAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(3032), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSFORM6_TIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(3082), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSLEFT_CAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(3124), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSLEFT_TIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(3172), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSLOWER_CAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(3212), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSLOWER_TIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(3262), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSLOWERLEFT_CAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(3304), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSLOWERLEFT_TIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(3362), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSLOWERRIGHT_CAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(3412), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSLOWERRIGHT_TIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(3472), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSOFFSET_CAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(3524), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSRIGHT_CAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(3576), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSRIGHT_TIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(3626), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSROTATE_CAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(3668), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSROTATE_TIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(3720), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSUPPER_CAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(3764), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSUPPER_TIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(3814), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSUPPERLEFT_CAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(3856), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSUPPERLEFT_TIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(3914), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSUPPERRIGHT_CAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(3964), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSUPPERRIGHT_TIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(4024), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSXOFFSET_CAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(4076), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSXOFFSET_TIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(4130), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSYOFFSET_CAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(4176), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IDS_PMP_PSYOFFSET_TIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(4230), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSGAKTUALISIERT() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(4276), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSGCHECKBLOCKS() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(4310), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSGDELETEBLOCKS() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(4342), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSGDELETEBLOCKSINFM() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(4376), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSGDONE() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(4418), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSGNOBLOCK() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(4436), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSGPROBLEMNAMESECVIEW1() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(4460), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSGPROBLEMNAMESECVIEW2() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(4508), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSGPROCESSED() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(4556), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSGPRUEFPLAN() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(4584), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSGQUICKVIEWMODEACTIVE() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(4612), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSGREOPENDRW() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(4660), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSGTXTACTIVATEVIEW() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(4688), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSGTXTINVALIDINDEX() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(4728), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSGTXTSAVEDRW() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(4768), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MSGTXTUNBREAKVIEW() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(4798), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPBLOCKSCALELABEL() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(4836), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPBLOCKSCALETIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(4876), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPBLUETIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(4912), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPBTXLSTEMPLATECAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(4936), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPBTXLSTEMPLATETIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(4986), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPBUTTONEXCELEXPORTFILENAMETEMPLATETIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(5028), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPBUTTONOUTPUTFOLDER() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(5110), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPBUTTONOUTPUTFOLDERTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(5156), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPBUTTONQDASEXPORTFILENAMETEMPLATECAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(5208), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPBUTTONQDASEXPORTFILENAMETEMPLATETIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(5296), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPBUTTONQDASMAPFILECAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(5376), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPBUTTONQDASMAPFILETIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(5434), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPBUTTONWORDEXPORTFILENAMETEMPLATETIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(5484), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPBUTTONWORDPATHCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(5564), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPBUTTONWORDPATHTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(5616), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCBGENTOLANGULARCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(5660), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCBGENTOLANGULARCLASSCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(5714), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCBGENTOLANGULARCLASSTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(5778), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCBGENTOLANGULARTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(5834), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCBGENTOLLINCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(5880), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCBGENTOLLINCLASSCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(5926), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCBGENTOLLINCLASSTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(5982), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCBGENTOLLINTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(6030), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCBGENTOLRADCHAMFERCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(6068), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCBGENTOLRADCHAMFERCLASSCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(6128), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCBGENTOLRADCHAMFERCLASSTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(6198), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCBGENTOLRADCHAMFERTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(6260), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKALLSHEETSCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(6312), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKALLSHEETSSEVERALINSPECTIONPLANSCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(6364), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKALLSHEETSSEVERALINSPECTIONPLANSTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(6460), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKALLSHEETSSINGLEINSPECTIONPLANCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(6548), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKALLSHEETSSINGLEINSPECTIONPLANTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(6640), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKALLSHEETSTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(6724), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKASDATUMTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(6768), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKASKBLOCKTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(6808), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKASKDATUMTARGETTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(6850), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKASKDIMTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(6904), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKASKGTOLTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(6942), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKASKHOLETABLETIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(6982), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKASKOLETIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(7032), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKASKSFTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(7070), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKASKTEXTTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(7106), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKASKWELDTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(7146), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKASSEMUSEALLASSEMANNOTATIONSTEXT() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(7186), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKASSEMUSEANNOTATIONVIEWSTEXT() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(7268), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKBEMCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(7342), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKBEMTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(7382), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKBLOCKCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(7414), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKBLOCKTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(7458), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKDATUMCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(7494), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKDATUMTARGETCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(7538), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKDATUMTARGETTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(7594), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKDATUMTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(7642), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKFINISHCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(7678), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKFINISHTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(7724), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKGTOLCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(7762), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKGTOLTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(7804), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKHOLETABLECAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(7838), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKHOLETABLETIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(7890), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKIGNOREDRIVENNOTES() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(7934), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKIGNOREDRIVENNOTESTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(7988), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKINSPECTIONCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(8048), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKINSPECTIONTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(8102), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKMAXEXCELWORDWINDOWCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(8148), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKMAXEXCELWORDWINDOWTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(8218), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKOLECAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(8280), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKOLETIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(8320), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKPARTUSEALLFEATUREDIMENSIONSTEXT() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(8352), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKPARTUSEALLMODELANNOTATIONSTEXT() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(8434), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKPARTUSEANNOTATIONVIEWSTEXT() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(8514), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKPROCESSVIEWS() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(8586), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKPROCESSVIEWSTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(8630), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKQDASEXPORTCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(8680), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKQDASEXPORTTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(8734), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKTEXTCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(8780), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKTEXTTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(8822), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKUSEDOCUMENTOUTPUTFOLDER() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(8856), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKUSEDOCUMENTOUTPUTFOLDERTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(8922), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKUSEGENTOLCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(8994), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKUSEGENTOLCOARSECAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(9046), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKUSEGENTOLCOARSETIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(9110), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKUSEGENTOLFINECAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(9166), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKUSEGENTOLFINETIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(9226), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKUSEGENTOLMIDCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(9278), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKUSEGENTOLMIDTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(9336), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKUSEGENTOLTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(9386), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKUSEXLSCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(9430), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKUSEXLSTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(9476), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKUSWORDCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(9514), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKUSWORDTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(9560), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKWELDCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(9598), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPCHECKWELDTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(9640), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPEAFORMATCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(9674), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPEAFORMATTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(9714), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPEAGROUP1CAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(9746), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPEALABELGENTOL() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(9786), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPEALABELSPACE() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(9822), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPEAPAGECAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(9856), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPEAPGROU2CAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(9892), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPEASYMBOLIDCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(9932), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPEASYMBOLIDTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(9976), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPEDITBEMTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(10012), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPEDITBLOCKTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(10042), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPEDITDATUMTARGETTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(10076), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPEDITDATUMTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(10122), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPEDITFINISHTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(10156), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPEDITGTOLTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(10192), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPEDITHOLETABLETIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(10224), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPEDITOLETIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(10266), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPEDITTEXTTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(10296), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPEDITWELDTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(10328), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPGREENTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(10360), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPGROUP0CAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(10386), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPGROUP1CAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(10422), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPGROUP1INSERTCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(10458), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPGROUP1MODELINSERTCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(10506), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPGROUP2CAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(10564), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPGROUP2MODELINSERTCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(10600), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPGROUP3CAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(10658), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPGROUP4CAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(10694), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPGROUP5CAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(10730), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPGROUP6CAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(10766), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPGROUP7CAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(10802), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPGROUP8CAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(10838), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPGROUP9CAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(10874), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPGTOLTEXTTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(10910), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPINSERTCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(10942), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPKEEPNRCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(10978), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPKEEPNRTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(11014), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPLABELGENTOLANGULAR() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(11042), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPLABELGENTOLANGULARCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(11088), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPLABELGENTOLLIN() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(11148), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPLABELGENTOLLINCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(11186), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPLABELGENTOLRADCHAMFER() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(11238), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPLABELGENTOLRADCHAMFERCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(11290), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPLABELLAYERCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(11356), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPLABELLAYERTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(11400), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPLABELOUTPUTFOLDER() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(11436), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPLISTASSEMANNOTATIONVIEWSTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(11480), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPLISTPARTANNOTATIONVIEWSTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(11544), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPMODELINSERTCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(11606), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPNOSORT() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(11652), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPNOSORTTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(11674), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPOPTFINDELEMENTSONSHEET() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(11702), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPOPTFINDELEMENTSONSHEETTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(11756), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPOptRowSortAscending() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(11816), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPOptRowSortAscendingTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(11864), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPOptRowSortByPOSCol() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(11918), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPOptRowSortByPOSColTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(11964), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPOptRowSortByRasterPOSCol() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(12016), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPOptRowSortByRasterPOSColTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(12074), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPOptRowSortDescending() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(12138), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPOptRowSortDescendingTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(12188), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPREDTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(12244), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPSELBOXDRAWINGVIEWSTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(12266), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPSORTCLOCKWISE() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(12318), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPSORTCLOCKWISETIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(12354), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPSORTROWS() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(12396), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPSORTROWSTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(12422), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPTBLAYERTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(12454), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPTBWORDPATHTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(12484), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPTBXLSTEMPLATETIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(12520), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPTEXTBEMTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(12562), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPTEXTBLOCKTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(12592), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPTEXTBOXEXCELEXPORTFILENAMETEMPLATETIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(12626), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPTEXTBOXQDASEXPORTFILENAMETEMPLATETIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(12710), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPTEXTBOXQDASMAPFILETIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(12792), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPTEXTBOXWORDEXPORTFILENAMETEMPLATETIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(12844), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPTEXTDATUMTARGETTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(12926), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPTEXTDATUMTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(12972), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPTEXTFINISHTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(13006), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPTEXTHOLETABLESTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(13042), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPTEXTOLETIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(13086), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPTEXTOUTPUTFOLDERTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(13116), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPTEXTPSXOFFSETTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(13164), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPTEXTPSYOFFSETTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(13206), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPTEXTTEXTTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(13248), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PMPTEXTWELDTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(13280), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PRUEFPLAN() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(13312), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PT_Inspect() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(13334), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RMBBLOCKTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(13358), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RMBCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(13384), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RMBDATUMTARGETTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(13408), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RMBDATUMTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(13446), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RMBDIMTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(13472), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RMBGTOLTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(13494), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RMBHOLETABLETIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(13518), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RMBOLETIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(13552), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RMBPSEDITCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(13574), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RMBPSEDITTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(13610), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RMBSFTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(13638), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RMBTEXTTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(13658), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RMBVIEWCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(13682), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RMBVIEWTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(13714), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RMBWELDTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(13738), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SBPANEEDITPSTEXT() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(13762), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SBPANEPSONLYTEXT() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(13798), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SBPANETEXTBEARBEITE() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(13834), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SBPANETEXTSORT() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(13876), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TOOLTIP() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(13908), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TXTABOUTCAPTION() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(13926), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TXTDEMOVALID() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(13960), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TXTLICRETURN() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(13988), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TXTLICRETURNED() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(14016), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TXTMAPPINGFILE() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(14048), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TXTNETWORKLICENSE() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(14080), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TXTNOM() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(14118), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TXTOF() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(14134), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TXTREFERENCEDINDRAWING() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(14148), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TXTSERIALLABEL() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(14196), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TXTSERIALTB1() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(14228), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TXTSERIALTB2() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(14256), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TXTSINGLELICENSE() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(14284), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TXTSWSERIAL() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(14320), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TXTTEXT() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(14346), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TXTTEXT2() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(14364), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TXTTOL() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(14384), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TXTTOL2() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(14400), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TXTVALID() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(14418), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TXTWORDTEMPLATE() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(14438), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TXTWORDTEMPLATES() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(14472), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TXTXLSTEMPLATE() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(14508), resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TXTXLSTEMPLATES() As String
            Get
                Return ResourceManager.GetString(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(14540), resourceCulture)
            End Get
        End Property
    End Class
End Namespace
