' Shows a modal settings dialog for a table layout: column captions, per-column flags, font size,
' numeric column settings and an optional template file picked from a data folder. All of these
' live in one writable key in the current user's registry hive. Load opens or creates that key,
' fills in defaults when it holds too few values, and copies the stored values into the controls.
' Saving writes the controls back, has addin.oCT reread the registry, and sets bUserSaved so that
' the FormClosed handler refreshes the coordinate data. regKey is shared by Load and the save
' handler, and addin must be set through InitializeVars before the form loads.
Imports System.IO
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Partial Public Class TableLayout
    Private swApp As SolidWorks.Interop.sldworks.SldWorks
    Private addin As SwAddin
    Private swModel As SolidWorks.Interop.sldworks.ModelDoc2
    Private bUseTmeplateModified As Boolean
    ''' <summary>
    ''' Set only by the save handler and cleared again in FormClosed, so closing the dialog any
    ''' other way skips the refresh.
    ''' </summary>
    Private bUserSaved As Boolean = False
    ''' <summary>
    ''' Stays Nothing until Load opens the key, then stays open for the life of the dialog and is
    ''' used again on save.
    ''' </summary>
    Private regKey As Microsoft.Win32.RegistryKey = Nothing

    ''' <summary>
    ''' addin must be assigned before ShowDialog because Load and the handlers use it.
    ''' ShowDialog blocks until the form closes.
    ''' </summary>
    Public Sub InitializeVars(ByRef useraddin As SwAddin)
        addin = useraddin
        swApp = addin.iSwApp
        ' Records the document that is active when the dialog opens.
        swModel = swApp.ActiveDoc
        Me.ShowDialog()
    End Sub
    Private Sub TableLayout_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim openedKey As Microsoft.Win32.RegistryKey
        ' Passing True opens the key for writing, which the later SetValue calls need; if the key
        ' does not exist the call returns Nothing, so the key is created instead.
        openedKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(MyResources.TableLayout_UNKNOWN_REG_FOLDER_PATH, True)
        If openedKey Is Nothing Then
            openedKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(MyResources.TableLayout_UNKNOWN_REG_FOLDER_PATH)
        End If
        regKey = openedKey
        ' GetValueNames returns one name per stored value, so UBound plus one is the value count;
        ' on a new key the array is empty, UBound is -1 and the count is 0, so the defaults are
        ' written. When this runs it also overwrites any values that were already there.
        If UBound(regKey.GetValueNames) + 1 < 31 Then
            'Table specification
            regKey.SetValue(MyResources.TableLayout_UNKNOWN_SHEETTEMPLATE, False)
            regKey.SetValue(MyResources.TableLayout_UNKNOWN_LAYOUTFORCHEK, False)
            regKey.SetValue(MyResources.TableLayout_UNKNOWN_INDICATESSIGNS, False)
            regKey.SetValue(MyResources.TableLayout_UNKNOWN_DIAMETERSIGNS, False)
            regKey.SetValue(MyResources.TableLayout_UNKNOWN_INSERTLINES, True)
            regKey.SetValue(MyResources.TableLayout_UNKNOWN_LOADDETAILSIGN, False)
            regKey.SetValue(MyResources.TableLayout_UNKNOWN_FILLEDDETAILSIGN, False)
            regKey.SetValue(MyResources.TableLayout_UNKNOWN_HEADER, 0)
            regKey.SetValue(MyResources.TableLayout_UNKNOWN_FOOTER, 0)
            regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMNNAME0, MyResources.TableLayout_UNKNOWN_COLUMNNUMBER)
            regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMNNAME1, MyResources.TableLayout_UNKNOWN_COLUMNNUMBER_STRING)
            regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMNNAME3, MyResources.TableLayout_UNKNOWN_X_STRING)
            regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMNNAME4, MyResources.TableLayout_UNKNOWN_Y_STRING)
            regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMNNAME5, MyResources.TableLayout_UNKNOWN_INDIVIDUAL_COMMENT_STRING)
            regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMNNAME2, MyResources.TableLayout_UNKNOWN_COMMENT_STRING
            )
            regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMNNAME6, MyResources.TableLayout_UNKNOWN_ADDITIONAL_STRING)
            regKey.SetValue(MyResources.TableLayout_UNKNOWN_FONT_SIZE, 14)
            regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMNFLAG1, False)
            regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMNFLAG3, False)
            regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMNFLAG4, False)
            regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMNFLAG5, False)
            regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMNFLAG2, False)
            regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMNFLAG6, False)
            regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMN_WIDTH_0, 20)
            regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMN_PARAM_1, 40)
            regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMN_PARAM_2, 40)
            regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMN_PARAM_3, 40)
            regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMN_PARAM_4, 40)
            regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMN_PARAM_5, 40)
            regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMN_PARAM_10, 40)
            ' These two keys are written only here and are not read back into any control in this
            ' class.
            regKey.SetValue(MyResources.TableLayout_UNKNOWN_SETTING_KEY, MyResources.TableLayout_UNKNOWN_SETTING_VALUE)
            regKey.SetValue(MyResources.TableLayout_UNKNOWN_NUMERIC_KEY, 30)
        End If

        ' The fallbacks passed to GetValue match the seeded defaults, so a value missing after
        ' seeding was skipped still shows its default.
        TextBox1.Text = CStr(regKey.GetValue(MyResources.TableLayout_UNKNOWN_COLUMNNAME0, MyResources.TableLayout_UNKNOWN_COLUMNNUMBER))
        TextBox2.Text = CStr(regKey.GetValue(MyResources.TableLayout_UNKNOWN_COLUMNNAME1, MyResources.TableLayout_UNKNOWN_COLUMNNUMBER_STRING))
        TextBox3.Text = CStr(regKey.GetValue(MyResources.TableLayout_UNKNOWN_COLUMNNAME3, MyResources.TableLayout_UNKNOWN_X_STRING))
        TextBox4.Text = CStr(regKey.GetValue(MyResources.TableLayout_UNKNOWN_COLUMNNAME4, MyResources.TableLayout_UNKNOWN_Y_STRING))
        TextBox5.Text = CStr(regKey.GetValue(MyResources.TableLayout_UNKNOWN_COLUMNNAME5, MyResources.TableLayout_UNKNOWN_INDIVIDUAL_COMMENT_STRING))
        TextBox6.Text = CStr(regKey.GetValue(MyResources.TableLayout_UNKNOWN_COLUMNNAME2, MyResources.TableLayout_UNKNOWN_COMMENT_STRING
                                                 ))
        TextBox7.Text = CStr(regKey.GetValue(MyResources.TableLayout_UNKNOWN_COLUMNNAME6, MyResources.TableLayout_UNKNOWN_ADDITIONAL_STRING))

        ' SetValue stores Booleans as the strings "True" or "False", and CBool parses them back.
        CheckBox2.Checked = CBool(regKey.GetValue(MyResources.TableLayout_UNKNOWN_COLUMNFLAG1, False))
        CheckBox3.Checked = CBool(regKey.GetValue(MyResources.TableLayout_UNKNOWN_COLUMNFLAG3, False))
        CheckBox4.Checked = CBool(regKey.GetValue(MyResources.TableLayout_UNKNOWN_COLUMNFLAG4, False))
        CheckBox5.Checked = CBool(regKey.GetValue(MyResources.TableLayout_UNKNOWN_COLUMNFLAG5, False))
        CheckBox6.Checked = CBool(regKey.GetValue(MyResources.TableLayout_UNKNOWN_COLUMNFLAG2, False))
        CheckBox1.Checked = CBool(regKey.GetValue(MyResources.TableLayout_UNKNOWN_COLUMNFLAG6, False))

        ' Decimal values are saved as strings and CDec parses them. A value outside a control's
        ' Minimum or Maximum makes the Value setter throw, so a stored value must stay inside the
        ' range the control allows.
        NumericUpDown1.Value = CDec(regKey.GetValue(MyResources.TableLayout_UNKNOWN_FONT_SIZE, 14))
        NumericUpDown2.Value = CDec(regKey.GetValue(MyResources.TableLayout_UNKNOWN_COLUMN_WIDTH_0, 20))
        NumericUpDown5.Value = CDec(regKey.GetValue(MyResources.TableLayout_UNKNOWN_COLUMN_PARAM_1, 40))
        NumericUpDown7.Value = CDec(regKey.GetValue(MyResources.TableLayout_UNKNOWN_COLUMN_PARAM_2, 40))
        NumericUpDown9.Value = CDec(regKey.GetValue(MyResources.TableLayout_UNKNOWN_COLUMN_PARAM_3, 40))
        NumericUpDown11.Value = CDec(regKey.GetValue(MyResources.TableLayout_UNKNOWN_COLUMN_PARAM_4, 40))
        NumericUpDown13.Value = CDec(regKey.GetValue(MyResources.TableLayout_UNKNOWN_COLUMN_PARAM_5, 40))
        NumericUpDown3.Value = CDec(regKey.GetValue(MyResources.TableLayout_UNKNOWN_COLUMN_PARAM_10, 40))
        ' This control round-trips through the PATH_TO_TEMPLATE key, which the save handler also
        ' writes; the seeding block never writes that key, so the first load uses the fallback of
        ' 30.
        NumericUpDown4.Value = CDec(regKey.GetValue(MyResources.TableLayout_UNKNOWN_PATH_TO_TEMPLATE, 30))

        ' A missing value gives the "" fallback, so the template box stays unchecked. Checking it
        ' runs cbUseTableTemplate_CheckedChanged, which refills cmbTemplates, and the text is
        ' assigned after that.
        If regKey.GetValue(MyResources.TableLayout_UNKNOWN_TEMPLATE, "") <> "" Then
            cbUseTableTemplate.Checked = True
            cmbTemplates.Text = CStr(regKey.GetValue(MyResources.TableLayout_UNKNOWN_TEMPLATE, ""))
        End If
    End Sub
    ''' <summary>
    ''' Each flag checkbox disables its caption box while checked. CheckBox2 through CheckBox6 pair
    ''' with TextBox2 through TextBox6, and CheckBox1 pairs with TextBox7; TextBox1 has no flag.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then
            TextBox2.Enabled = False
        Else
            TextBox2.Enabled = True
        End If
    End Sub
    Private Sub CheckBox3_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked = True Then
            TextBox3.Enabled = False
        Else
            TextBox3.Enabled = True
        End If
    End Sub
    Private Sub CheckBox4_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox4.CheckedChanged
        If CheckBox4.Checked = True Then
            TextBox4.Enabled = False
        Else
            TextBox4.Enabled = True
        End If
    End Sub
    Private Sub CheckBox5_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox5.CheckedChanged
        If CheckBox5.Checked = True Then
            TextBox5.Enabled = False
        Else
            TextBox5.Enabled = True
        End If
    End Sub
    Private Sub CheckBox6_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox6.CheckedChanged
        If CheckBox6.Checked = True Then
            TextBox6.Enabled = False
        Else
            TextBox6.Enabled = True
        End If
    End Sub
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked = True Then
            TextBox7.Enabled = False
        Else
            TextBox7.Enabled = True
        End If
    End Sub
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        ' All seven caption boxes must be non-empty, including any that a checked flag has
        ' disabled, or nothing is saved and the dialog stays open.
        If TextBox1.Text <> "" And TextBox2.Text <> "" And TextBox3.Text <> "" And TextBox4.Text <> "" And TextBox5.Text <> "" And TextBox6.Text <> "" And TextBox7.Text <> "" Then
            If regKey Is Nothing Then
                swApp.SendMsgToUser(MyResources.TableLayout_UNKNOWN_REGISTRY_REFERENCE_ALTERED)
                Me.Close()
            Else
                ' Each control is written to the same key that Load reads it from. The
                ' checkbox-to-key pairing is not in numeric order: CheckBox6 goes to COLUMNFLAG2
                ' and CheckBox1 goes to COLUMNFLAG6.
                regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMNNAME0, TextBox1.Text)
                regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMNNAME1, TextBox2.Text)
                regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMNNAME3, TextBox3.Text)
                regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMNNAME4, TextBox4.Text)
                regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMNNAME5, TextBox5.Text)
                regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMNNAME2, TextBox6.Text)
                regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMNNAME6, TextBox7.Text)
                ' NumericUpDown values are Decimal, and SetValue stores them as text.
                regKey.SetValue(MyResources.TableLayout_UNKNOWN_FONT_SIZE, NumericUpDown1.Value)
                regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMNFLAG1, CheckBox2.Checked)
                regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMNFLAG3, CheckBox3.Checked)
                regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMNFLAG4, CheckBox4.Checked)
                regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMNFLAG5, CheckBox5.Checked)
                regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMNFLAG2, CheckBox6.Checked)
                regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMNFLAG6, CheckBox1.Checked)
                regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMN_WIDTH_0, NumericUpDown2.Value)
                regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMN_PARAM_1, NumericUpDown5.Value)
                regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMN_PARAM_2, NumericUpDown7.Value)
                regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMN_PARAM_3, NumericUpDown9.Value)
                regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMN_PARAM_4, NumericUpDown11.Value)
                regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMN_PARAM_5, NumericUpDown13.Value)
                regKey.SetValue(MyResources.TableLayout_UNKNOWN_COLUMN_PARAM_10, NumericUpDown3.Value)
                regKey.SetValue(MyResources.TableLayout_UNKNOWN_PATH_TO_TEMPLATE, NumericUpDown4.Value)

                ' The template path is kept only when it names an existing file. Otherwise an
                ' empty string is stored, which leaves the template box unchecked on the next
                ' Load.
                If cbUseTableTemplate.Checked Then
                    If File.Exists(cmbTemplates.Text) Then
                        regKey.SetValue(MyResources.TableLayout_UNKNOWN_TEMPLATE, cmbTemplates.Text)
                    Else
                        regKey.SetValue(MyResources.TableLayout_UNKNOWN_TEMPLATE, "")
                    End If
                Else
                    regKey.SetValue(MyResources.TableLayout_UNKNOWN_TEMPLATE, "")
                End If
            End If
        Else
            swApp.SendMsgToUser(MyResources.TableLayout_UNKNOWN_NOT_ALL_FIELDS_FILLED)
            Exit Sub
        End If
        ' This runs on every path except the missing-fields message, which keeps the dialog open.
        ' The dialog then closes with bUserSaved set, so FormClosed refreshes either way.
        ' GetRegValues runs before Close so it finishes before that refresh.
        addin.oCT.GetRegValues()

        bUserSaved = True
        Me.Close()
    End Sub
    ''' <summary>
    ''' Resets the captions, flags and the first seven numeric controls to the seeded defaults.
    ''' NumericUpDown3, NumericUpDown4 and the template choice are left unchanged, and nothing is
    ''' written until the save button is clicked. Unchecking each flag re-enables its caption box
    ''' through the CheckedChanged handlers.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        TextBox1.Text = MyResources.TableLayout_UNKNOWN_COLUMNNUMBER
        CheckBox2.Checked = False
        TextBox2.Text = MyResources.TableLayout_UNKNOWN_COLUMNNUMBER_STRING
        CheckBox3.Checked = False
        TextBox3.Text = MyResources.TableLayout_UNKNOWN_X_STRING
        CheckBox4.Checked = False
        TextBox4.Text = MyResources.TableLayout_UNKNOWN_Y_STRING
        CheckBox5.Checked = False
        TextBox5.Text = MyResources.TableLayout_UNKNOWN_INDIVIDUAL_COMMENT_STRING
        CheckBox6.Checked = False
        TextBox6.Text = MyResources.TableLayout_UNKNOWN_COMMENT_STRING
        CheckBox1.Checked = False
        TextBox7.Text = MyResources.TableLayout_UNKNOWN_ADDITIONAL_STRING
        NumericUpDown1.Value = 14
        NumericUpDown2.Value = 20
        NumericUpDown5.Value = 40
        NumericUpDown7.Value = 40
        NumericUpDown9.Value = 40
        NumericUpDown11.Value = 40
        NumericUpDown13.Value = 40
    End Sub
    ''' <summary>
    ''' Runs however the form closes, but does the refresh only after a save.
    ''' </summary>
    Private Sub TableLayout_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        If bUserSaved Then
            ' bClickRefresh is true only while RefreshCoordData runs here, and it is cleared again
            ' afterwards.
            addin.bClickRefresh = True
            ' Uses the path returned for ctModelDoc when that file exists, and falls back to
            ' ctPathstringTemp otherwise.
            If File.Exists(addin.oCT(addin.oCT.ctModelDoc)) Then
                addin.oCT.RefreshCoordData(addin.oCT(addin.oCT.ctModelDoc))
            Else
                addin.oCT.RefreshCoordData(addin.oCT.ctPathstringTemp)
            End If
            addin.bClickRefresh = False
            ' Cleared so that a later close that skips the save handler does not refresh again.
            bUserSaved = False
        End If
    End Sub
    ''' <summary>
    ''' Closes without saving, and bUserSaved stays False, so FormClosed does no refresh.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Close()
    End Sub
    Private Sub cbUseTableTemplate_CheckedChanged(sender As Object, e As EventArgs) Handles cbUseTableTemplate.CheckedChanged
        If cbUseTableTemplate.Checked Then
            Dim strPath as string = string.Empty
            ' The folder tested below is strPath as it stands after GetDataPath returns.
            addin.GetDataPath(MyResources.TableLayout_UNKNOWN_TABLEFOLDER, strPath)

            ' The list is cleared before the folder check, so a missing folder leaves it empty.
            cmbTemplates.Items.Clear()
            If Not Directory.Exists(strPath) Then
                MsgBox(MyResources.TableLayout_UNKNOWN_FOLDER_MISSING & strPath)
                ' Unchecking raises this handler again, and its Else branch restores the group
                ' states before this call exits.
                cbUseTableTemplate.Checked = False
                exit sub
            End If
                Dim dirinfo As New DirectoryInfo(strPath)
                If Not dirinfo Is Nothing Then
                    ' Each matching file is added by its full path, which is the form that the
                    ' save handler checks with File.Exists.
                    Dim fi() As FileInfo = dirinfo.GetFiles(MyResources.TableLayout_UNKNOWN_XLS_FILTER)
                    For Each f As FileInfo In fi
                        cmbTemplates.Items.Add(f.FullName)
                    Next


                End If
            ' The template group and the layout group are never enabled together: using a template
            ' disables the manual layout settings.
            gb_tabletemplate.Enabled = cbUseTableTemplate.Checked
            gb_layout.Enabled = Not cbUseTableTemplate.Checked
        Else
            gb_tabletemplate.Enabled = cbUseTableTemplate.Checked
            gb_layout.Enabled = Not cbUseTableTemplate.Checked
        End If
    End Sub


End Class
