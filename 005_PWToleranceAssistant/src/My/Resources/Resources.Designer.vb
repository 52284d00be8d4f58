Namespace My.Resources

    '''<summary>
    '''  Eine stark typisierte Ressourcenklasse zum Suchen von lokalisierten Zeichenfolgen usw.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Gibt die zwischengespeicherte ResourceManager-Instanz zurück, die von dieser Klasse verwendet wird.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LhcOJoYWft5iKilkCc.Resources", GetType(Resources).Assembly)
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
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property CMDITEMALIGNPSHINT() As String
            Get
                Return ResourceManager.GetString("CMDITEMALIGNPSHINT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CMDITEMALIGNPSNAME() As String
            Get
                Return ResourceManager.GetString("CMDITEMALIGNPSNAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CMDITEMAUTOMATICHINT() As String
            Get
                Return ResourceManager.GetString("CMDITEMAUTOMATICHINT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CMDITEMAUTOMATICNAME() As String
            Get
                Return ResourceManager.GetString("CMDITEMAUTOMATICNAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CMDITEMHELPHINT() As String
            Get
                Return ResourceManager.GetString("CMDITEMHELPHINT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CMDITEMHELPNAME() As String
            Get
                Return ResourceManager.GetString("CMDITEMHELPNAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CMDITEMINFOHINT() As String
            Get
                Return ResourceManager.GetString("CMDITEMINFOHINT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CMDITEMINFONAME() As String
            Get
                Return ResourceManager.GetString("CMDITEMINFONAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CMDITEMOPTIONSHINT() As String
            Get
                Return ResourceManager.GetString("CMDITEMOPTIONSHINT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CMDITEMOPTIONSNAME() As String
            Get
                Return ResourceManager.GetString("CMDITEMOPTIONSNAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CMDITEMPSEDIT() As String
            Get
                Return ResourceManager.GetString("CMDITEMPSEDIT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CMDITEMPSEDITHINT() As String
            Get
                Return ResourceManager.GetString("CMDITEMPSEDITHINT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CMDITEMPSEDITNAME() As String
            Get
                Return ResourceManager.GetString("CMDITEMPSEDITNAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CMDITEMPSONLYHINT() As String
            Get
                Return ResourceManager.GetString("CMDITEMPSONLYHINT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CMDITEMPSONLYNAME() As String
            Get
                Return ResourceManager.GetString("CMDITEMPSONLYNAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CMDITEMUPDATETABLEHINT() As String
            Get
                Return ResourceManager.GetString("CMDITEMUPDATETABLEHINT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CMDITEMUPDATETABLENAME() As String
            Get
                Return ResourceManager.GetString("CMDITEMUPDATETABLENAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DAYSTEXT() As String
            Get
                Return ResourceManager.GetString("DAYSTEXT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DAYTEXT() As String
            Get
                Return ResourceManager.GetString("DAYTEXT", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property EditX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EditX", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ERROR_LOGPATH_NOT_EXISTS() As String
            Get
                Return ResourceManager.GetString("ERROR_LOGPATH_NOT_EXISTS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_NO_DIM_FOUND() As String
            Get
                Return ResourceManager.GetString("ERROR_NO_DIM_FOUND", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRORCHECKTEMPLATE() As String
            Get
                Return ResourceManager.GetString("ERRORCHECKTEMPLATE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRORCREATEXLS() As String
            Get
                Return ResourceManager.GetString("ERRORCREATEXLS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRORLICNOTAVAILABLE1() As String
            Get
                Return ResourceManager.GetString("ERRORLICNOTAVAILABLE1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRORMSG() As String
            Get
                Return ResourceManager.GetString("ERRORMSG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRORNODOC() As String
            Get
                Return ResourceManager.GetString("ERRORNODOC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRORNODRW() As String
            Get
                Return ResourceManager.GetString("ERRORNODRW", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRORNOTABLEINWORD() As String
            Get
                Return ResourceManager.GetString("ERRORNOTABLEINWORD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRORNOWORD() As String
            Get
                Return ResourceManager.GetString("ERRORNOWORD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRORNOWORDDOC() As String
            Get
                Return ResourceManager.GetString("ERRORNOWORDDOC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRORPDFNOTFOUND() As String
            Get
                Return ResourceManager.GetString("ERRORPDFNOTFOUND", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRORSAVEDOCUMENT() As String
            Get
                Return ResourceManager.GetString("ERRORSAVEDOCUMENT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRORSELECTWORDTABLE() As String
            Get
                Return ResourceManager.GetString("ERRORSELECTWORDTABLE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRORSERIALINVALID1() As String
            Get
                Return ResourceManager.GetString("ERRORSERIALINVALID1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRORSERIALINVALID2() As String
            Get
                Return ResourceManager.GetString("ERRORSERIALINVALID2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRORTXTDEMO() As String
            Get
                Return ResourceManager.GetString("ERRORTXTDEMO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRORTXTDEMO1() As String
            Get
                Return ResourceManager.GetString("ERRORTXTDEMO1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRORTXTDEMO2() As String
            Get
                Return ResourceManager.GetString("ERRORTXTDEMO2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRORTXTGURU1() As String
            Get
                Return ResourceManager.GetString("ERRORTXTGURU1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRORTXTGURU2() As String
            Get
                Return ResourceManager.GetString("ERRORTXTGURU2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRORTXTINVALID() As String
            Get
                Return ResourceManager.GetString("ERRORTXTINVALID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRORTXTLICENSE() As String
            Get
                Return ResourceManager.GetString("ERRORTXTLICENSE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRORWORDCOLUMNS() As String
            Get
                Return ResourceManager.GetString("ERRORWORDCOLUMNS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EXTPDF() As String
            Get
                Return ResourceManager.GetString("EXTPDF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSGAKTUALISIERT() As String
            Get
                Return ResourceManager.GetString("MSGAKTUALISIERT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSGCHECKBLOCKS() As String
            Get
                Return ResourceManager.GetString("MSGCHECKBLOCKS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSGDELETEBLOCKS() As String
            Get
                Return ResourceManager.GetString("MSGDELETEBLOCKS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSGDELETEBLOCKSINFM() As String
            Get
                Return ResourceManager.GetString("MSGDELETEBLOCKSINFM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSGDONE() As String
            Get
                Return ResourceManager.GetString("MSGDONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSGNOBLOCK() As String
            Get
                Return ResourceManager.GetString("MSGNOBLOCK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSGPROBLEMNAMESECVIEW1() As String
            Get
                Return ResourceManager.GetString("MSGPROBLEMNAMESECVIEW1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSGPROBLEMNAMESECVIEW2() As String
            Get
                Return ResourceManager.GetString("MSGPROBLEMNAMESECVIEW2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSGPRUEFPLAN() As String
            Get
                Return ResourceManager.GetString("MSGPRUEFPLAN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSGREOPENDRW() As String
            Get
                Return ResourceManager.GetString("MSGREOPENDRW", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSGTXTINVALIDINDEX() As String
            Get
                Return ResourceManager.GetString("MSGTXTINVALIDINDEX", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSGTXTSAVEDRW() As String
            Get
                Return ResourceManager.GetString("MSGTXTSAVEDRW", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPBLOCKSCALELABEL() As String
            Get
                Return ResourceManager.GetString("PMPBLOCKSCALELABEL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPBLOCKSCALETIP() As String
            Get
                Return ResourceManager.GetString("PMPBLOCKSCALETIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPBLUETIP() As String
            Get
                Return ResourceManager.GetString("PMPBLUETIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPBTXLSTEMPLATECAPTION() As String
            Get
                Return ResourceManager.GetString("PMPBTXLSTEMPLATECAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPBTXLSTEMPLATETIP() As String
            Get
                Return ResourceManager.GetString("PMPBTXLSTEMPLATETIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPBUTTONWORDPATHCAPTION() As String
            Get
                Return ResourceManager.GetString("PMPBUTTONWORDPATHCAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPBUTTONWORDPATHTIP() As String
            Get
                Return ResourceManager.GetString("PMPBUTTONWORDPATHTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCBGENTOLANGULARCAPTION() As String
            Get
                Return ResourceManager.GetString("PMPCBGENTOLANGULARCAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCBGENTOLANGULARCLASSCAPTION() As String
            Get
                Return ResourceManager.GetString("PMPCBGENTOLANGULARCLASSCAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCBGENTOLANGULARCLASSTIP() As String
            Get
                Return ResourceManager.GetString("PMPCBGENTOLANGULARCLASSTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCBGENTOLANGULARTIP() As String
            Get
                Return ResourceManager.GetString("PMPCBGENTOLANGULARTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCBGENTOLLINCAPTION() As String
            Get
                Return ResourceManager.GetString("PMPCBGENTOLLINCAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCBGENTOLLINCLASSCAPTION() As String
            Get
                Return ResourceManager.GetString("PMPCBGENTOLLINCLASSCAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCBGENTOLLINCLASSTIP() As String
            Get
                Return ResourceManager.GetString("PMPCBGENTOLLINCLASSTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCBGENTOLLINTIP() As String
            Get
                Return ResourceManager.GetString("PMPCBGENTOLLINTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCBGENTOLRADCHAMFERCAPTION() As String
            Get
                Return ResourceManager.GetString("PMPCBGENTOLRADCHAMFERCAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCBGENTOLRADCHAMFERCLASSCAPTION() As String
            Get
                Return ResourceManager.GetString("PMPCBGENTOLRADCHAMFERCLASSCAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCBGENTOLRADCHAMFERCLASSTIP() As String
            Get
                Return ResourceManager.GetString("PMPCBGENTOLRADCHAMFERCLASSTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCBGENTOLRADCHAMFERTIP() As String
            Get
                Return ResourceManager.GetString("PMPCBGENTOLRADCHAMFERTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKASDATUMTIP() As String
            Get
                Return ResourceManager.GetString("PMPCHECKASDATUMTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKASKBLOCKTIP() As String
            Get
                Return ResourceManager.GetString("PMPCHECKASKBLOCKTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKASKDIMTIP() As String
            Get
                Return ResourceManager.GetString("PMPCHECKASKDIMTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKASKGTOLTIP() As String
            Get
                Return ResourceManager.GetString("PMPCHECKASKGTOLTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKASKHOLETABLETIP() As String
            Get
                Return ResourceManager.GetString("PMPCHECKASKHOLETABLETIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKASKOLETIP() As String
            Get
                Return ResourceManager.GetString("PMPCHECKASKOLETIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKASKSFTIP() As String
            Get
                Return ResourceManager.GetString("PMPCHECKASKSFTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKASKTEXTTIP() As String
            Get
                Return ResourceManager.GetString("PMPCHECKASKTEXTTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKBEMCAPTION() As String
            Get
                Return ResourceManager.GetString("PMPCHECKBEMCAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKBEMTIP() As String
            Get
                Return ResourceManager.GetString("PMPCHECKBEMTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKBLOCKCAPTION() As String
            Get
                Return ResourceManager.GetString("PMPCHECKBLOCKCAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKBLOCKTIP() As String
            Get
                Return ResourceManager.GetString("PMPCHECKBLOCKTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKDATUMCAPTION() As String
            Get
                Return ResourceManager.GetString("PMPCHECKDATUMCAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKDATUMTIP() As String
            Get
                Return ResourceManager.GetString("PMPCHECKDATUMTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKFINISHCAPTION() As String
            Get
                Return ResourceManager.GetString("PMPCHECKFINISHCAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKFINISHTIP() As String
            Get
                Return ResourceManager.GetString("PMPCHECKFINISHTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKGTOLCAPTION() As String
            Get
                Return ResourceManager.GetString("PMPCHECKGTOLCAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKGTOLTIP() As String
            Get
                Return ResourceManager.GetString("PMPCHECKGTOLTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKHOLETABLECAPTION() As String
            Get
                Return ResourceManager.GetString("PMPCHECKHOLETABLECAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKHOLETABLETIP() As String
            Get
                Return ResourceManager.GetString("PMPCHECKHOLETABLETIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKINSPECTIONCAPTION() As String
            Get
                Return ResourceManager.GetString("PMPCHECKINSPECTIONCAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKINSPECTIONTIP() As String
            Get
                Return ResourceManager.GetString("PMPCHECKINSPECTIONTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKOLECAPTION() As String
            Get
                Return ResourceManager.GetString("PMPCHECKOLECAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKOLETIP() As String
            Get
                Return ResourceManager.GetString("PMPCHECKOLETIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKTEXTCAPTION() As String
            Get
                Return ResourceManager.GetString("PMPCHECKTEXTCAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKTEXTTIP() As String
            Get
                Return ResourceManager.GetString("PMPCHECKTEXTTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKUSEGENTOLCAPTION() As String
            Get
                Return ResourceManager.GetString("PMPCHECKUSEGENTOLCAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKUSEGENTOLCOARSECAPTION() As String
            Get
                Return ResourceManager.GetString("PMPCHECKUSEGENTOLCOARSECAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKUSEGENTOLCOARSETIP() As String
            Get
                Return ResourceManager.GetString("PMPCHECKUSEGENTOLCOARSETIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKUSEGENTOLFINECAPTION() As String
            Get
                Return ResourceManager.GetString("PMPCHECKUSEGENTOLFINECAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKUSEGENTOLFINETIP() As String
            Get
                Return ResourceManager.GetString("PMPCHECKUSEGENTOLFINETIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKUSEGENTOLMIDCAPTION() As String
            Get
                Return ResourceManager.GetString("PMPCHECKUSEGENTOLMIDCAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKUSEGENTOLMIDTIP() As String
            Get
                Return ResourceManager.GetString("PMPCHECKUSEGENTOLMIDTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKUSEGENTOLTIP() As String
            Get
                Return ResourceManager.GetString("PMPCHECKUSEGENTOLTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKUSEXLSCAPTION() As String
            Get
                Return ResourceManager.GetString("PMPCHECKUSEXLSCAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKUSEXLSTIP() As String
            Get
                Return ResourceManager.GetString("PMPCHECKUSEXLSTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKUSWORDCAPTION() As String
            Get
                Return ResourceManager.GetString("PMPCHECKUSWORDCAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPCHECKUSWORDTIP() As String
            Get
                Return ResourceManager.GetString("PMPCHECKUSWORDTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPEAFORMATCAPTION() As String
            Get
                Return ResourceManager.GetString("PMPEAFORMATCAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPEAFORMATTIP() As String
            Get
                Return ResourceManager.GetString("PMPEAFORMATTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPEAGROUP1CAPTION() As String
            Get
                Return ResourceManager.GetString("PMPEAGROUP1CAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPEALABELGENTOL() As String
            Get
                Return ResourceManager.GetString("PMPEALABELGENTOL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPEALABELSPACE() As String
            Get
                Return ResourceManager.GetString("PMPEALABELSPACE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPEAPAGECAPTION() As String
            Get
                Return ResourceManager.GetString("PMPEAPAGECAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPEAPGROU2CAPTION() As String
            Get
                Return ResourceManager.GetString("PMPEAPGROU2CAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPEASYMBOLIDCAPTION() As String
            Get
                Return ResourceManager.GetString("PMPEASYMBOLIDCAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPEASYMBOLIDTIP() As String
            Get
                Return ResourceManager.GetString("PMPEASYMBOLIDTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPEDITBEMTIP() As String
            Get
                Return ResourceManager.GetString("PMPEDITBEMTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPEDITBLOCKTIP() As String
            Get
                Return ResourceManager.GetString("PMPEDITBLOCKTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPEDITDATUMTIP() As String
            Get
                Return ResourceManager.GetString("PMPEDITDATUMTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPEDITFINISHTIP() As String
            Get
                Return ResourceManager.GetString("PMPEDITFINISHTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPEDITGTOLTIP() As String
            Get
                Return ResourceManager.GetString("PMPEDITGTOLTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPEDITHOLETABLETIP() As String
            Get
                Return ResourceManager.GetString("PMPEDITHOLETABLETIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPEDITOLETIP() As String
            Get
                Return ResourceManager.GetString("PMPEDITOLETIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPEDITTEXTTIP() As String
            Get
                Return ResourceManager.GetString("PMPEDITTEXTTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPGREENTIP() As String
            Get
                Return ResourceManager.GetString("PMPGREENTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPGROUP1CAPTION() As String
            Get
                Return ResourceManager.GetString("PMPGROUP1CAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPGROUP2CAPTION() As String
            Get
                Return ResourceManager.GetString("PMPGROUP2CAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPGROUP3CAPTION() As String
            Get
                Return ResourceManager.GetString("PMPGROUP3CAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPGROUP4CAPTION() As String
            Get
                Return ResourceManager.GetString("PMPGROUP4CAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPGROUP5CAPTION() As String
            Get
                Return ResourceManager.GetString("PMPGROUP5CAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPGROUP6CAPTION() As String
            Get
                Return ResourceManager.GetString("PMPGROUP6CAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPGTOLTEXTTIP() As String
            Get
                Return ResourceManager.GetString("PMPGTOLTEXTTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPKEEPNRCAPTION() As String
            Get
                Return ResourceManager.GetString("PMPKEEPNRCAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPKEEPNRTIP() As String
            Get
                Return ResourceManager.GetString("PMPKEEPNRTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPLABELGENTOLANGULAR() As String
            Get
                Return ResourceManager.GetString("PMPLABELGENTOLANGULAR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPLABELGENTOLANGULARCAPTION() As String
            Get
                Return ResourceManager.GetString("PMPLABELGENTOLANGULARCAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPLABELGENTOLLIN() As String
            Get
                Return ResourceManager.GetString("PMPLABELGENTOLLIN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPLABELGENTOLLINCAPTION() As String
            Get
                Return ResourceManager.GetString("PMPLABELGENTOLLINCAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPLABELGENTOLRADCHAMFER() As String
            Get
                Return ResourceManager.GetString("PMPLABELGENTOLRADCHAMFER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPLABELGENTOLRADCHAMFERCAPTION() As String
            Get
                Return ResourceManager.GetString("PMPLABELGENTOLRADCHAMFERCAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPLABELLAYERCAPTION() As String
            Get
                Return ResourceManager.GetString("PMPLABELLAYERCAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPLABELLAYERTIP() As String
            Get
                Return ResourceManager.GetString("PMPLABELLAYERTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPNOSORT() As String
            Get
                Return ResourceManager.GetString("PMPNOSORT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPNOSORTTIP() As String
            Get
                Return ResourceManager.GetString("PMPNOSORTTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPREDTIP() As String
            Get
                Return ResourceManager.GetString("PMPREDTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPSORTCLOCKWISE() As String
            Get
                Return ResourceManager.GetString("PMPSORTCLOCKWISE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPSORTCLOCKWISETIP() As String
            Get
                Return ResourceManager.GetString("PMPSORTCLOCKWISETIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPSORTROWS() As String
            Get
                Return ResourceManager.GetString("PMPSORTROWS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPSORTROWSTIP() As String
            Get
                Return ResourceManager.GetString("PMPSORTROWSTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPTBLAYERTIP() As String
            Get
                Return ResourceManager.GetString("PMPTBLAYERTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPTBWORDPATHTIP() As String
            Get
                Return ResourceManager.GetString("PMPTBWORDPATHTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPTBXLSTEMPLATETIP() As String
            Get
                Return ResourceManager.GetString("PMPTBXLSTEMPLATETIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPTEXTBEMTIP() As String
            Get
                Return ResourceManager.GetString("PMPTEXTBEMTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPTEXTBLOCKTIP() As String
            Get
                Return ResourceManager.GetString("PMPTEXTBLOCKTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPTEXTDATUMTIP() As String
            Get
                Return ResourceManager.GetString("PMPTEXTDATUMTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPTEXTFINISHTIP() As String
            Get
                Return ResourceManager.GetString("PMPTEXTFINISHTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPTEXTHOLETABLESTIP() As String
            Get
                Return ResourceManager.GetString("PMPTEXTHOLETABLESTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPTEXTOLETIP() As String
            Get
                Return ResourceManager.GetString("PMPTEXTOLETIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PMPTEXTTEXTTIP() As String
            Get
                Return ResourceManager.GetString("PMPTEXTTEXTTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRUEFPLAN() As String
            Get
                Return ResourceManager.GetString("PRUEFPLAN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PWPruefplan() As String
            Get
                Return ResourceManager.GetString("PWPruefplan", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RMBBLOCKTIP() As String
            Get
                Return ResourceManager.GetString("RMBBLOCKTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RMBCAPTION() As String
            Get
                Return ResourceManager.GetString("RMBCAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RMBDATUMTIP() As String
            Get
                Return ResourceManager.GetString("RMBDATUMTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RMBDIMTIP() As String
            Get
                Return ResourceManager.GetString("RMBDIMTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RMBGTOLTIP() As String
            Get
                Return ResourceManager.GetString("RMBGTOLTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RMBHOLETABLETIP() As String
            Get
                Return ResourceManager.GetString("RMBHOLETABLETIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RMBOLETIP() As String
            Get
                Return ResourceManager.GetString("RMBOLETIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RMBPSEDITCAPTION() As String
            Get
                Return ResourceManager.GetString("RMBPSEDITCAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RMBPSEDITTIP() As String
            Get
                Return ResourceManager.GetString("RMBPSEDITTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RMBSFTIP() As String
            Get
                Return ResourceManager.GetString("RMBSFTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RMBTEXTTIP() As String
            Get
                Return ResourceManager.GetString("RMBTEXTTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RMBVIEWCAPTION() As String
            Get
                Return ResourceManager.GetString("RMBVIEWCAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RMBVIEWTIP() As String
            Get
                Return ResourceManager.GetString("RMBVIEWTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SBPANEEDITPSTEXT() As String
            Get
                Return ResourceManager.GetString("SBPANEEDITPSTEXT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SBPANEPSONLYTEXT() As String
            Get
                Return ResourceManager.GetString("SBPANEPSONLYTEXT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SBPANETEXTBEARBEITE() As String
            Get
                Return ResourceManager.GetString("SBPANETEXTBEARBEITE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SBPANETEXTSORT() As String
            Get
                Return ResourceManager.GetString("SBPANETEXTSORT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TOOLTIP() As String
            Get
                Return ResourceManager.GetString("TOOLTIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TXTABOUTCAPTION() As String
            Get
                Return ResourceManager.GetString("TXTABOUTCAPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TXTDEMOVALID() As String
            Get
                Return ResourceManager.GetString("TXTDEMOVALID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TXTLICRETURN() As String
            Get
                Return ResourceManager.GetString("TXTLICRETURN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TXTLICRETURNED() As String
            Get
                Return ResourceManager.GetString("TXTLICRETURNED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TXTNETWORKLICENSE() As String
            Get
                Return ResourceManager.GetString("TXTNETWORKLICENSE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TXTNOM() As String
            Get
                Return ResourceManager.GetString("TXTNOM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TXTOF() As String
            Get
                Return ResourceManager.GetString("TXTOF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TXTREFERENCEDINDRAWING() As String
            Get
                Return ResourceManager.GetString("TXTREFERENCEDINDRAWING", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TXTSERIALLABEL() As String
            Get
                Return ResourceManager.GetString("TXTSERIALLABEL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TXTSERIALTB1() As String
            Get
                Return ResourceManager.GetString("TXTSERIALTB1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TXTSERIALTB2() As String
            Get
                Return ResourceManager.GetString("TXTSERIALTB2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TXTSINGLELICENSE() As String
            Get
                Return ResourceManager.GetString("TXTSINGLELICENSE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TXTSWSERIAL() As String
            Get
                Return ResourceManager.GetString("TXTSWSERIAL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TXTTOL() As String
            Get
                Return ResourceManager.GetString("TXTTOL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TXTVALID() As String
            Get
                Return ResourceManager.GetString("TXTVALID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TXTWORDTEMPLATE() As String
            Get
                Return ResourceManager.GetString("TXTWORDTEMPLATE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TXTWORDTEMPLATES() As String
            Get
                Return ResourceManager.GetString("TXTWORDTEMPLATES", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TXTXLSTEMPLATE() As String
            Get
                Return ResourceManager.GetString("TXTXLSTEMPLATE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TXTXLSTEMPLATES() As String
            Get
                Return ResourceManager.GetString("TXTXLSTEMPLATES", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dimname() As String
            Get
                Return ResourceManager.GetString("Dimname", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Featurename() As String
            Get
                Return ResourceManager.GetString("Featurename", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lower_deviation() As String
            Get
                Return ResourceManager.GetString("Lower_deviation", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Maximvalue() As String
            Get
                Return ResourceManager.GetString("Maximvalue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Minimalvalue() As String
            Get
                Return ResourceManager.GetString("Minimalvalue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property New_Line() As String
            Get
                Return ResourceManager.GetString("New_Line", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nominal_Value() As String
            Get
                Return ResourceManager.GetString("Nominal_Value", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Profiletolerance() As String
            Get
                Return ResourceManager.GetString("Profiletolerance", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Set_value() As String
            Get
                Return ResourceManager.GetString("Set_value", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tabulator() As String
            Get
                Return ResourceManager.GetString("Tabulator", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TolTyp() As String
            Get
                Return ResourceManager.GetString("TolTyp", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Upper_Deviation() As String
            Get
                Return ResourceManager.GetString("Upper_Deviation", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property actions() As String
            Get
                Return ResourceManager.GetString("actions", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property all_linked_elements_selectedandmodified() As String
            Get
                Return ResourceManager.GetString("all_linked_elements_selectedandmodified", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property at_feature() As String
            Get
                Return ResourceManager.GetString("at_feature", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property dimension() As String
            Get
                Return ResourceManager.GetString("dimension", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property dimension_can_not_processed() As String
            Get
                Return ResourceManager.GetString("dimension_can_not_processed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property error_file() As String
            Get
                Return ResourceManager.GetString("error_file", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property loadpart_as_view_only() As String
            Get
                Return ResourceManager.GetString("loadpart_as_view_only", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property loadpart_name() As String
            Get
                Return ResourceManager.GetString("loadpart_name", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property logfile_ending() As String
            Get
                Return ResourceManager.GetString("logfile_ending", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property logfilesuffix_cust() As String
            Get
                Return ResourceManager.GetString("logfilesuffix_cust", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property logfilesuffix_cust_end() As String
            Get
                Return ResourceManager.GetString("logfilesuffix_cust_end", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property logfilesuffix_max() As String
            Get
                Return ResourceManager.GetString("logfilesuffix_max", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property logfilesuffix_mid() As String
            Get
                Return ResourceManager.GetString("logfilesuffix_mid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property logfilesuffix_min() As String
            Get
                Return ResourceManager.GetString("logfilesuffix_min", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property message_busy() As String
            Get
                Return ResourceManager.GetString("message_busy", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property message_busy2() As String
            Get
                Return ResourceManager.GetString("message_busy2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property no_config_tolerance_available() As String
            Get
                Return ResourceManager.GetString("no_config_tolerance_available", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property no_new_tolerance_found() As String
            Get
                Return ResourceManager.GetString("no_new_tolerance_found", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property no_valid_path_selected() As String
            Get
                Return ResourceManager.GetString("no_valid_path_selected", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property please_check_this_dimension() As String
            Get
                Return ResourceManager.GetString("please_check_this_dimension", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_info_beta_5() As String
            Get
                Return ResourceManager.GetString("str_info_beta_5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_message_text_replace_CONFIGNAME() As String
            Get
                Return ResourceManager.GetString("str_message_text_replace_CONFIGNAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_message_text_replace_DATETIME() As String
            Get
                Return ResourceManager.GetString("str_message_text_replace_DATETIME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_message_text_replace_DIMNAME() As String
            Get
                Return ResourceManager.GetString("str_message_text_replace_DIMNAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_message_text_replace_FEATNAME() As String
            Get
                Return ResourceManager.GetString("str_message_text_replace_FEATNAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_message_text_replace_MARTPARTPATH() As String
            Get
                Return ResourceManager.GetString("str_message_text_replace_MARTPARTPATH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_message_text_replace_NEWV() As String
            Get
                Return ResourceManager.GetString("str_message_text_replace_NEWV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_message_text_replace_NEWVMAX() As String
            Get
                Return ResourceManager.GetString("str_message_text_replace_NEWVMAX", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_message_text_replace_NEWVMID() As String
            Get
                Return ResourceManager.GetString("str_message_text_replace_NEWVMID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_message_text_replace_NEWVMIN() As String
            Get
                Return ResourceManager.GetString("str_message_text_replace_NEWVMIN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_message_text_replace_NEWVVARMAX() As String
            Get
                Return ResourceManager.GetString("str_message_text_replace_NEWVVARMAX", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_message_text_replace_NEWVVARMIN() As String
            Get
                Return ResourceManager.GetString("str_message_text_replace_NEWVVARMIN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_message_text_replace_OLDV() As String
            Get
                Return ResourceManager.GetString("str_message_text_replace_OLDV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_message_text_replace_PARTPATH() As String
            Get
                Return ResourceManager.GetString("str_message_text_replace_PARTPATH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_message_text_replace_PWSOLVERSION() As String
            Get
                Return ResourceManager.GetString("str_message_text_replace_PWSOLVERSION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_message_text_replace_SOLIDWORKSVERSION() As String
            Get
                Return ResourceManager.GetString("str_message_text_replace_SOLIDWORKSVERSION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_message_text_replace_TOLTYP() As String
            Get
                Return ResourceManager.GetString("str_message_text_replace_TOLTYP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_message_text_replace_USERNAME() As String
            Get
                Return ResourceManager.GetString("str_message_text_replace_USERNAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_no_change_at_this_dimension() As String
            Get
                Return ResourceManager.GetString("str_no_change_at_this_dimension", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_replace_check_template_configname() As String
            Get
                Return ResourceManager.GetString("str_replace_check_template_configname", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_short_tolerance_from_general_table() As String
            Get
                Return ResourceManager.GetString("str_short_tolerance_from_general_table", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_tol_value_to_set() As String
            Get
                Return ResourceManager.GetString("str_tol_value_to_set", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_tol_value_to_set_custom() As String
            Get
                Return ResourceManager.GetString("str_tol_value_to_set_custom", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_tol_value_to_set_max() As String
            Get
                Return ResourceManager.GetString("str_tol_value_to_set_max", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_tol_value_to_set_mid() As String
            Get
                Return ResourceManager.GetString("str_tol_value_to_set_mid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_tol_value_to_set_min() As String
            Get
                Return ResourceManager.GetString("str_tol_value_to_set_min", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_tolerance_invalid_issue01() As String
            Get
                Return ResourceManager.GetString("str_tolerance_invalid_issue01", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_tolerance_invalid_issue02() As String
            Get
                Return ResourceManager.GetString("str_tolerance_invalid_issue02", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_tolerance_mid_is_zero_no_tolerance_set() As String
            Get
                Return ResourceManager.GetString("str_tolerance_mid_is_zero_no_tolerance_set", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
