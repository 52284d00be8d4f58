Imports System.IO
Imports System.Net
Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Windows form that lists the licenses stored under the PWNetzlizenz registry keys of the machine
''' hive and the current user hive. It checks the selected license locally, asks the license server
''' to take it back and, when the server confirms, deletes the local keys. Every message goes to
''' StatusBox in German or English, depending on bWithEnglishErrors.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Wraps one license subkey. Every property reads the registry when it is called, so values
    ''' reflect the key at that moment, and the key stays open for the life of the object.
    ''' </summary>
    Public Class RegLicense
        Public bIsGlobal As Boolean
        Public regKey As RegistryKey

        ReadOnly Property ProductName As String
            Get
                ' Takes the last segment of the full key path, e.g.
                ' "HKEY_CURRENT_USER\Software\PWNetzlizenz\PWBom_2020" gives "PWBom_2020". The
                ' combo box, the server request and the hash inputs all use this name.
                Dim sLic As String = regKey.Name.Substring((regKey.Name.LastIndexOf("\") + 1), regKey.Name.Length - (regKey.Name.LastIndexOf("\") + 1))
                Return sLic
            End Get
        End Property
        ''' <summary>
        ''' Display text for the combo box. GetProductNameFromBoxEntry and GetIsGlobalFromBoxEntry
        ''' parse the suffix back out, so the format must stay "name (Scope)" with exactly one space
        ''' before the parenthesis.
        ''' </summary>
        ReadOnly Property ProductName_UI As String
            Get
                If bIsGlobal = True Then
                    Return ProductName & " (Global)"
                Else
                    Return ProductName & " (User)"
                End If
            End Get
        End Property

        ReadOnly Property Serial As String
            Get
                ' GetValue returns Nothing for a missing value. In Visual Basic, Nothing compares
                ' equal to String.Empty with =, so callers treat a missing Serial like an empty
                ' one and fall back to sSldWrxSerial.
                Dim sSerial As String = regKey.GetValue("Serial")
                Return sSerial
            End Get
        End Property
        ReadOnly Property Chk As String
            Get
                Dim sChk As String = regKey.GetValue("Chk")
                Return sChk
            End Get
        End Property
        ReadOnly Property Expires As String
            Get
                Dim sExp As String = regKey.GetValue("Expires")
                Return sExp
            End Get
        End Property
        ReadOnly Property Key As String
            Get
                Dim sKey As String = regKey.GetValue("Key")
                Return sKey
            End Get
        End Property
        ReadOnly Property LastUpdate As String
            Get
                Dim sLU As String = regKey.GetValue("LastUpdate")
                Return sLU
            End Get
        End Property
        ReadOnly Property LastUpdateChk As String
            Get
                Dim sLUchk As String = regKey.GetValue("LastUpdateChk")
                Return sLUchk
            End Get
        End Property

        ''' <summary>
        ''' bIsGlobal marks a key read from the local machine hive rather than the current user
        ''' hive. The list readers pass keys opened with write access.
        ''' </summary>
        Public Sub New(regKey As RegistryKey, Optional bIsGlobal As Boolean = False)
            Me.regKey = regKey
            Me.bIsGlobal = bIsGlobal
        End Sub

    End Class

    Public Const DEFAULT_SERVER_IP As String = "203.0.113.10"
    Public Const DEFAULT_SERVER_DNS As String = "lic.vendor.example"
    ''' <summary>
    ''' Starts as the DNS name. Init replaces it with the "serverip" value from the misc settings
    ''' key when that value is non-empty.
    ''' </summary>
    Dim sServerIP As String = DEFAULT_SERVER_DNS
    ''' <summary>
    ''' Fallback serial filled by Init from GetCustomerID. It is used whenever a license key has no
    ''' Serial value of its own.
    ''' </summary>
    Dim sSldWrxSerial As String = ""
    ''' <summary>
    ''' Chooses the language of every status and error text. It is also sent to the server as "True"
    ''' or "False" in the EnglishErrors parameter.
    ''' </summary>
    Dim bWithEnglishErrors As Boolean = False
    ''' <summary>
    ''' Shared error text. Validation, return and list-reading methods write it on failure, and the
    ''' caller prints it right afterwards. It is not cleared on success, so it only means something
    ''' right after a False result.
    ''' </summary>
    Dim sReason As String = ""
    ''' <summary>
    ''' Product name prefixes that form one tool family. A license whose name starts with any of
    ''' them (ignoring case) can be returned together with its siblings of the same version.
    ''' </summary>
    Dim PWTOOLS_PRODUCTS As String() = {"FenriTix", "PWAutoExport", "PWBatch", "PWBom", "PWCoordTool", "BelleTro", "QuaneNo", "ZalreDor", "PWInspect", _
                                        "AlsaFen", "PWEvroViaManager", "QuaneRa", "PWToleranceAssistant", "PWToleranceTable", "QuaviRen"}

    ''' <summary>
    ''' Holds one RegLicense per entry in LicensesComboBox. It is cleared and refilled together with
    ''' the combo box, and every lookup by product name and scope goes through it.
    ''' </summary>
    Dim lics As New List(Of RegLicense)

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim sInp As String = ""
        ' The title and labels start in German; the language menu handlers switch them later.
        Me.Text = Reflection.Assembly.GetExecutingAssembly.GetName.Name & " " & Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString & " - Lizenzen zurückgeben"
        Try
            ' Command() yields the raw command line text, which is treated as a product name to
            ' preselect. Init handles the value "PWTools" specially.
            sInp = Command().ToString
            Init(sInp)
        Catch ex As Exception
            ' Fallback so the form still loads the license list, just without a preselection.
            Init()
        End Try

        Dim sPort As String = ""
        Dim sIP As String = ""
        ' Fills the proxy fields from stored settings or from the system proxy, so AskServer can
        ' use them once proxy login is ticked.
        GetProxyInfo(sPort, sIP)
        TextBoxProxyDomain.Text = sIP
        TextBoxProxyPort.Text = sPort
    End Sub

    ''' <summary>
    ''' Returns True only when the Key hash, the Chk hash and the KPROCID marker key all match and,
    ''' for dated licenses, at least an hour remains. Every failing branch, including exceptions,
    ''' writes sReason.
    ''' </summary>
    Private Function CheckLocalLicenseExistsAndValid(ByVal sProduct As String, ByVal bIsGlobal As Boolean) As Boolean
        Dim bSuccess As Boolean
        Try
            ' First throws when no entry matches product and scope. The Catch below receives that
            ' exception and reports the license as not genuine.
            Dim first As RegLicense = (From lic As RegLicense In lics
                                      Where lic.bIsGlobal = bIsGlobal And lic.ProductName = sProduct
                                      Select lic).First
            Dim RegKey As RegistryKey = first.regKey
            If first IsNot Nothing Then
                Dim sKey As String = first.Key
                Dim sSerial As String = first.Serial
                ' A missing or empty Serial falls back to the customer ID, which is the same
                ' serial ReturnNowButton_Click sends to the server.
                If sSerial = String.Empty Then
                    sSerial = Me.sSldWrxSerial
                End If

                ' An empty Key skips every check below. bSuccess then keeps its default False, and
                ' sReason keeps whatever an earlier call left there.
                If sKey <> "" Then
#Region "SHA512-Hash bilden"
                    ' Key must equal the Base64 form of SHA-512 over product, "_SchonGechecked_"
                    ' and serial. A change to any of the three makes every stored key fail.
                    Dim decode As Byte() = Encoding.ASCII.GetBytes(sProduct & "_SchonGechecked_" & sSerial)
                    Dim sNewKey As String = ""
                    Dim hashing As SHA512Managed = New SHA512Managed()
                    hashing.ComputeHash(decode)
                    sNewKey = Convert.ToBase64String(hashing.Hash)
#End Region

                    If sKey = sNewKey Then
                        Dim sExp As String = first.Expires
                        ' Chk guards the Expires text the same way, using "_DateCheck_" as the
                        ' separator, so an edited expiry date no longer matches its hash and is
                        ' rejected.
                        Dim dexpd As Byte() = Encoding.ASCII.GetBytes(sExp & "_DateCheck_" & sSerial)
                        Dim hashing2 As SHA512Managed = New SHA512Managed()
                        hashing2.ComputeHash(dexpd)
                        Dim smd5expd As String = Convert.ToBase64String(hashing2.Hash)
                        If smd5expd = first.Chk Then
                            ' An expiry without "/" is the older format. No date is compared, and
                            ' only the marker key decides.
                            If Not sExp.Contains("/") Then
                                'LEGACY
                                Dim arrProduct As Byte() = Encoding.ASCII.GetBytes(sProduct)
                                Dim sProd As String = ""
                                ' Each ASCII byte is appended as decimal text with no separator,
                                ' e.g. "AB" becomes "6566". The same encoding names the marker key
                                ' that is deleted on return.
                                For Each bb As Byte In arrProduct
                                    sProd &= bb.ToString
                                Next
                                Dim RK As Microsoft.Win32.RegistryKey
                                If bIsGlobal = True Then
                                    RK = Registry.LocalMachine.OpenSubKey("Software\KPROCID\" & sProd)
                                Else
                                    RK = Registry.CurrentUser.OpenSubKey("Software\KPROCID\" & sProd)
                                End If
                                If RK Is Nothing Then
                                    bSuccess = False
                                    If bWithEnglishErrors = True Then
                                        sReason = "Error: Your license can not be verified for its genuineness."
                                    Else
                                        sReason = "Fehler: Die Echtheit Ihrer Lizenz konnte nicht verifiziert werden."
                                    End If
                                Else
                                    bSuccess = True
                                End If
                            Else
                                'NICHT LEGACY
                                Dim ae() As String = Split(sExp, "/")
                                Dim date1 As DateTime
                                date1 = New Date(ae(2), ae(1), ae(0))
                                Dim diff As New TimeSpan
                                diff = date1 - DateTime.Now
                                ' Less than one hour left counts as expired, so an expiry of today
                                ' at midnight already lies in the past and fails.
                                If diff.TotalHours < 1 Then
                                    bSuccess = False
                                    If bWithEnglishErrors = True Then
                                        sReason = "Error: Your license has expired."
                                    Else
                                        sReason = "Fehler: Ihre Lizenz ist abgelaufen."
                                    End If
                                Else
                                    Dim arrProduct As Byte() = Encoding.ASCII.GetBytes(sProduct)
                                    Dim sProd As String = ""
                                    For Each bb As Byte In arrProduct
                                        sProd &= bb.ToString
                                    Next
                                    Dim RK As Microsoft.Win32.RegistryKey
                                    If bIsGlobal = True Then
                                        RK = Registry.LocalMachine.OpenSubKey("Software\KPROCID\" & sProd)
                                    Else
                                        RK = Registry.CurrentUser.OpenSubKey("Software\KPROCID\" & sProd)
                                    End If
                                    If RK Is Nothing Then
                                        bSuccess = False
                                        If bWithEnglishErrors = True Then
                                            sReason = "Error: Your license can not be verified for its genuineness."
                                        Else
                                            sReason = "Fehler: Die Echtheit Ihrer Lizenz konnte nicht verifiziert werden."
                                        End If
                                    Else
                                        bSuccess = True
                                    End If
                                End If
                            End If
                        Else
                            bSuccess = False
                            If bWithEnglishErrors = True Then
                                sReason = "Error: The expiration date of your license is invalid."
                            Else
                                sReason = "Fehler: Das Ablaufdatum Ihrer Lizenz ist Ungültig."
                            End If
                        End If
                    Else
                        bSuccess = False
                        If bWithEnglishErrors = True Then
                            sReason = "Error: Your license can not be verified for its genuineness."
                        Else
                            sReason = "Fehler: Die Echtheit Ihrer Lizenz konnte nicht verifiziert werden."
                        End If
                    End If
                End If
            End If
        Catch
            bSuccess = False
            If bWithEnglishErrors = True Then
                sReason = "Error: Your license can not be verified for its genuineness."
            Else
                sReason = "Fehler: Die Echtheit Ihrer Lizenz konnte nicht verifiziert werden."
            End If
        End Try
        Return bSuccess
    End Function

    ''' <summary>
    ''' Sends the return request. When the server confirms, it removes both the license key and its
    ''' KPROCID marker key, so the license drops out on the next list read.
    ''' </summary>
    Private Function Connect2ServerAndReturnLicense(ByVal sSerial As String, ByVal sProduct As String, ByVal sProductVersion As String, ByVal sServerIP As String, ByVal bIsGlobal As Boolean) As Boolean
        Dim bSuccess As Boolean = False

        ' Request hash is SHA-512 over serial, a fixed salt and product, encoded as Base64. The
        ' server is expected to compute the same value.
        Dim decode As Byte() = Encoding.ASCII.GetBytes(sSerial & "RETURN_HASH_SALT_PLACEHOLDER" & sProduct)
        Dim sHash As String = ""
        Dim hashing As SHA512Managed = New SHA512Managed()
        hashing.ComputeHash(decode)
        sHash = Convert.ToBase64String(hashing.Hash)
        ' Strips '+', '/' and '=' from the Base64 text, leaving only letters and digits for the
        ' query string.
        sHash = Regex.Replace(sHash, "[^A-Za-z0-9]", "")

        ' sProductVersion carries the return note built by ReturnNowButton_Click and is sent as
        ' PRODUCTVERSION. ISRETURN=1 marks the request as a return.
        Dim sAnswer As String = AskServer("http://" & sServerIP & "/PWNetzwerklizenz/Activate.aspx?HASH=" & sHash & "&SERIAL=" & sSerial & "&Product=" & sProduct & "&PRODUCTVERSION=" & sProductVersion & "&ISRETURN=1&EnglishErrors=" & bWithEnglishErrors.ToString)
        Try
            ' AskServer returns "" on any failure, so a network error is reported here as an
            ' invalid response.
            If Not sAnswer.Contains(";") Then
                If bWithEnglishErrors = True Then
                    sReason = "Error: Response from server is invalid."
                Else
                    sReason = "Fehler: Antwort vom Server nicht gültig."
                End If
                Return bSuccess
            End If
        Catch
            If bWithEnglishErrors = True Then
                sReason = "Error: Response from server is invalid."
            Else
                sReason = "Fehler: Antwort vom Server nicht gültig."
            End If
            Return bSuccess
        End Try
        Dim ae() As String = Split(sAnswer, ";")
        Try
            ' The expected reply has exactly three fields: "return;true;..." for success, or
            ' "return;false;reason text", whose third field becomes sReason. Any other shape
            ' leaves bSuccess False without touching sReason.
            If UBound(ae) = 2 AndAlso ae(0) = "return" Then
                If ae(1) = "true" Then
                    bSuccess = True
                    If bIsGlobal = True Then
                        Try
                            ' Deletion failures under the machine hive are swallowed, and the
                            ' return still counts as successful.
                            Registry.LocalMachine.DeleteSubKey("Software\PWNetzlizenz\" & sProduct)

                            Dim arrProduct As Byte() = Encoding.ASCII.GetBytes(sProduct)
                            Dim sProd As String = ""
                            For Each bb As Byte In arrProduct
                                sProd &= bb.ToString
                            Next
                            Registry.LocalMachine.DeleteSubKey("Software\KPROCID\" & sProd)
                        Catch
                        End Try
                    Else
                        ' This branch has no inner Try. If a deletion throws, the outer Catch sees
                        ' bSuccess already True, writes no reason, and the method returns True.
                        Registry.CurrentUser.DeleteSubKey("Software\PWNetzlizenz\" & sProduct)

                        Dim arrProduct As Byte() = Encoding.ASCII.GetBytes(sProduct)
                        Dim sProd As String = ""
                        For Each bb As Byte In arrProduct
                            sProd &= bb.ToString
                        Next
                        Registry.CurrentUser.DeleteSubKey("Software\KPROCID\" & sProd)
                    End If
                Else
                    bSuccess = False
                    Me.sReason = ae(2)
                End If
            End If
        Catch
            ' The reason is only replaced while nothing has succeeded yet.
            If bSuccess = False Then
                If bWithEnglishErrors = True Then
                    Me.sReason = "Error: Return license failed."
                Else
                    Me.sReason = "Fehler: Rückgabe fehlgeschlagen."
                End If
            End If
        End Try
        Return bSuccess
    End Function

    ''' <summary>
    ''' Performs a GET request and returns the whole response body as text. On any exception it logs
    ''' to the event log and returns "". The timeout limits each attempt to 10 seconds.
    ''' </summary>
    Private Function AskServer(ByVal UrlWithParameters As String) As String
        Try
            Dim HttpWRequest As HttpWebRequest = WebRequest.Create(UrlWithParameters)
            HttpWRequest.Timeout = 10000
            ' Proxy fields apply only while proxy login is ticked; otherwise the request keeps its
            ' default proxy.
            If CheckBoxProxyLogin.Checked = True Then
                If TextBoxProxyPass.Text <> "" And TextBoxProxyUser.Text <> "" Then 'with user+pass
                    If TextBoxProxyDomain.Text <> "" And TextBoxProxyPort.Text <> "" Then 'with ip+port
                        Dim myProxy As IWebProxy = New WebProxy(TextBoxProxyDomain.Text & ":" & TextBoxProxyPort.Text) 'new proxy
                        HttpWRequest.Proxy = myProxy
                        HttpWRequest.Proxy.Credentials = New NetworkCredential(TextBoxProxyUser.Text, TextBoxProxyPass.Text) 'credentials
                    Else 'without ip/port
                        ' Without host and port, the credentials are attached to the default proxy
                        ' the request already has.
                        HttpWRequest.Proxy.Credentials = New NetworkCredential(TextBoxProxyUser.Text, TextBoxProxyPass.Text) 'credentials
                    End If
                Else 'without user+pass
                    If TextBoxProxyDomain.Text <> "" And TextBoxProxyPort.Text <> "" Then 'with ip+port
                        Dim myProxy As IWebProxy = New WebProxy(TextBoxProxyDomain.Text & ":" & TextBoxProxyPort.Text) 'new proxy
                        HttpWRequest.Proxy = myProxy
                        ' The user and password boxes are empty in this branch, so the credential
                        ' carries empty strings.
                        HttpWRequest.Proxy.Credentials = New NetworkCredential(TextBoxProxyUser.Text, TextBoxProxyPass.Text) 'credentials
                    End If
                End If
            End If
            Dim HttpWResponse As HttpWebResponse = HttpWRequest.GetResponse()
            Dim responseStream As StreamReader = New StreamReader(HttpWResponse.GetResponseStream())
            Dim pageContent As String = responseStream.ReadToEnd()
            Return pageContent
        Catch ex As Exception
            EventLog.WriteEntry("LicReturner", ex.ToString)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' With "return all" ticked on a tool family product, returns every valid family license of the
    ''' same version and scope; otherwise only the selected license. It then reloads the list from
    ''' the registry.
    ''' </summary>
    Private Sub ReturnNowButton_Click(sender As Object, e As EventArgs) Handles ReturnNowButton.Click
        StatusBox.AppendText(vbCrLf & "..." & vbCrLf)
        ' The check is on the item count, not on a selection. The list readers select an entry
        ' whenever they add items.
        If Me.LicensesComboBox.Items.Count < 1 Then
            If bWithEnglishErrors = True Then
                StatusBox.AppendText("Error: No license selected." & vbCrLf)
            Else
                StatusBox.AppendText("Fehler: Keine Lizenz ausgewählt." & vbCrLf)
            End If
            Exit Sub
        End If
        Dim bWithAll As Boolean = Me.CheckBox_ReturnAll.Checked
        Dim arrProducts As New Collection

        Dim sProductName As String = GetProductNameFromBoxEntry(Me.LicensesComboBox.SelectedItem.ToString)
        Dim bIsGlobal As Boolean = GetIsGlobalFromBoxEntry(Me.LicensesComboBox.SelectedItem.ToString)
        If bWithAll = True Then
            ' The version is the text after the first underscore of the product name, e.g.
            ' "PWBom_2020" gives "2020".
            Dim sProductVersion As String = GetProductVersionFromBoxEntry(sProductName)
            If IsPWToolsProduct(sProductName) = True Then
                GetPWToolsProducts(sProductVersion, bIsGlobal, arrProducts)
            Else
                ' Not a family product, so only the single selected license is returned.
                bWithAll = False
            End If
        End If

        If bWithAll = False Then
            ' Single returns are validated here. The all-products path validates each candidate
            ' inside GetPWToolsProducts instead.
            If CheckLocalLicenseExistsAndValid(sProductName, bIsGlobal) = False Then
                StatusBox.AppendText(Me.sReason & vbCrLf)
                Exit Sub
            Else
                arrProducts.Add(sProductName)
            End If
        End If

        ' Collection is 1-based, hence the loop from 1.
        For i As Integer = 1 To arrProducts.Count
            sProductName = arrProducts(i)
            Dim sReturnNote As String = ""
            Dim strHostName As String = ""
            strHostName = System.Net.Dns.GetHostName()
            ' Note text naming this PC and the current time, sent to the server in the
            ' PRODUCTVERSION parameter.
            sReturnNote &= "PcName " & strHostName & " Liz zurueckgegeben uber externes Tool am " & Date.Now.ToString & ";"
            ' The serial is looked up again for each product, using the scope of the selected
            ' entry.
            Dim sSerial As String = (From lic As RegLicense In lics
                           Where lic.bIsGlobal = bIsGlobal And lic.ProductName = sProductName
                           Select lic).First.Serial
            If sSerial = String.Empty Then
                sSerial = Me.sSldWrxSerial
            End If
            If Connect2ServerAndReturnLicense(sSerial, sProductName, sReturnNote, sServerIP, bIsGlobal) = True Then
                If bWithEnglishErrors = True Then
                    StatusBox.AppendText("Success: License for '" & sProductName & "' has been returned." & vbCrLf & "----------------------------" & vbCrLf)
                Else
                    StatusBox.AppendText("Erfolg: Lizenz für '" & sProductName & "' wurde zurückgegeben." & vbCrLf & "----------------------------" & vbCrLf)
                End If
            Else
                StatusBox.AppendText(Me.sReason & vbCrLf)
            End If
            ' Pauses one second between server requests. This runs on the UI thread, so the form
            ' does not repaint until the loop ends.
            Threading.Thread.Sleep(1000)
        Next
        If arrProducts.Count > 0 Then
            If bWithEnglishErrors = True Then
                StatusBox.AppendText("Done." & vbCrLf)
            Else
                StatusBox.AppendText("Abgeschlossen." & vbCrLf)
            End If
        End If
        ' Rebuilds the list and combo box from the registry without a preselection. Returned
        ' licenses, whose keys are now gone, no longer appear.
        Me.LicensesComboBox.Items.Clear()
        lics.Clear()
        ReadGlobalLicensesToComboBox("")
        ReadUserLicensesToComboBox("")
    End Sub

    ''' <summary>
    ''' Switches all texts to German, then calls Init. Init clears the status box and reloads the
    ''' list without the command-line preselection.
    ''' </summary>
    Private Sub DeutschToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeutschToolStripMenuItem.Click
        bWithEnglishErrors = False
        ReturnLicenseLabel.Text = "Lizenz für Rückgabe auswählen"
        Me.Text = Reflection.Assembly.GetExecutingAssembly.GetName.Name & " " & Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString & " - Lizenzen zurückgeben"
        ReturnNowButton.Text = "Jetzt zurückgeben"
        ButtonClose.Text = "Schließen"
        LabelProxyPass.Text = "Passwort"
        LabelProxyUser.Text = "Benutzername"
        CheckBoxProxyLogin.Text = "Proxy Anmeldung"
        LabelProxyDomain.Text = "Proxy-Adresse"
        WhatsThatLabel.Text = "Was bedeutet das (User) und (Global) hinter den Lizenzen?"
        InfoPanelCloseButton.Text = "Info schließen"
        InfoPanelLabelGlobal.Text = "(Global) kennzeichnet eine Lizenz, welche für alle Benutzer auf dieser Maschine gültig ist."
        InfoPanelLabelUser.Text = "(User) kennzeichnet eine Lizenz, welche nur für den aktuellen Benutzer gültig ist."
        CheckBox_ReturnAll.Text = "Alle Lizenzen dieser Version zurückgeben"
        Init()
    End Sub

    ''' <summary>
    ''' English counterpart of the German handler; it also reruns Init.
    ''' </summary>
    Private Sub EnglishToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EnglishToolStripMenuItem.Click
        bWithEnglishErrors = True
        ReturnLicenseLabel.Text = "Select the license to return"
        ButtonClose.Text = "Close"
        LabelProxyPass.Text = "Password"
        LabelProxyUser.Text = "User name"
        CheckBoxProxyLogin.Text = "Proxy authentication"
        LabelProxyDomain.Text = "Proxy address"
        WhatsThatLabel.Text = "What does the (Global) and (User) stand for?"
        InfoPanelCloseButton.Text = "Close Info"
        InfoPanelLabelGlobal.Text = "(Global) marks a license which is valid for all users on this machine."
        InfoPanelLabelUser.Text = "(User) marks a license which is only valid for the current user."
        CheckBox_ReturnAll.Text = "Return all licenses of same version"
        Me.Text = Reflection.Assembly.GetExecutingAssembly.GetName.Name & " " & Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString & " - Return licenses"
        ReturnNowButton.Text = "Return now"
        Init()
    End Sub

    ''' <summary>
    ''' Fallback serial for licenses that lack one: the result of GetSolidWorksSerial if non-empty,
    ''' else that of GetMACSerial, else empty.
    ''' </summary>
    Public Shared Function GetCustomerID() As String
        Dim sSerialNr As String = GetSolidWorksSerial()
        If Not String.IsNullOrEmpty(sSerialNr) Then Return sSerialNr
        Return GetMACSerial()
    End Function

    ''' <summary>
    ''' Checks the machine hive first, then the user hive. A missing key makes OpenSubKey return
    ''' Nothing, and the following call throws. The empty Catch then moves on to the next location.
    ''' </summary>
    Private Shared Function GetMACSerial() As String
        Dim strMacSerial As String = String.Empty
        Try
            strMacSerial = Registry.LocalMachine.OpenSubKey("SOFTWARE\DraveTra\Serial\", False).GetValue("Serial Number", "").ToString.Trim
            If Not String.IsNullOrEmpty(strMacSerial) Then Return strMacSerial
        Catch
        End Try
        Try
            strMacSerial = Registry.CurrentUser.OpenSubKey("SOFTWARE\DraveTra\Serial\", False).GetValue("Serial Number", "").ToString.Trim
            If Not String.IsNullOrEmpty(strMacSerial) Then Return strMacSerial
        Catch ex As Exception
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' Tries three fixed registry locations in order and returns the first non-empty value with all
    ''' spaces removed. The second location joins two values into one serial.
    ''' </summary>
    Private Shared Function GetSolidWorksSerial() As String
        Dim sSerial As String = ""
        Dim rkLocation As RegistryKey = Nothing
        Try
            rkLocation = Registry.LocalMachine.OpenSubKey("SOFTWARE\SolidWorks\Licenses\Serial Numbers\", False)
            sSerial = rkLocation.GetValue("SolidWorks", "")
            sSerial = sSerial.Replace(" ", "")
            If sSerial <> String.Empty Then Return sSerial
        Catch
        End Try

        Try
            rkLocation = Registry.LocalMachine.OpenSubKey("SOFTWARE\SolidWorks\Security", False)
            sSerial = rkLocation.GetValue("Serial Number", "").ToString & rkLocation.GetValue("Serial Number Extra", "")
            sSerial = sSerial.Replace(" ", "")
            If sSerial <> String.Empty Then Return sSerial
        Catch
        End Try

        Try
            rkLocation = Registry.CurrentUser.OpenSubKey("SOFTWARE\SolidWorks\Licenses\Serial Numbers\", False)
            sSerial = rkLocation.GetValue("SolidWorks", "")
            sSerial = sSerial.Replace(" ", "")
            If sSerial <> String.Empty Then Return sSerial
        Catch
        End Try

        Return String.Empty
    End Function

    ''' <summary>
    ''' Resets the form state: clears the status box, loads the fallback serial, refills lics and
    ''' the combo box, and reads the server address. Any failure is logged and shown instead of
    ''' thrown.
    ''' </summary>
    Private Sub Init(Optional ByVal sCAProductName As String = "")
        Try
            BringToFront()
            Activate()
            Me.TopLevel = True
            Me.TopMost = True
            StatusBox.Text = ""
            ' "PWTools" requests a family return: it ticks "return all" and drops the name so no
            ' single entry is preselected.
            If sCAProductName = "PWTools" Then
                Me.CheckBox_ReturnAll.Checked = True
                sCAProductName = ""
            End If

            Me.sSldWrxSerial = Form1.GetCustomerID
            LicensesComboBox.Items.Clear()
            lics.Clear()
            ' Global must be read before user. lics is empty here, and
            ' ReadGlobalLicensesToComboBox adds every entry of lics to the combo box, while the
            ' user reader adds only non-global ones.
            ReadGlobalLicensesToComboBox(sCAProductName)
            ReadUserLicensesToComboBox(sCAProductName)

            Try
                ' An empty or missing "serverip" value keeps the current address.
                If GetServerIP() <> "" Then
                    sServerIP = GetServerIP()
                End If
            Catch
                sServerIP = DEFAULT_SERVER_DNS
            End Try

        Catch ex As Exception
            Dim strLog As String = ex.ToString
            Try
                EventLog.WriteEntry("LicReturner", strLog)
                StatusBox.AppendText(strLog & vbCrLf)
            Catch
            End Try
        End Try
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Close()
    End Sub

    Private Sub CheckBoxProxyLogin_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxProxyLogin.CheckedChanged
        If CheckBoxProxyLogin.Checked = True Then
            Me.TextBoxProxyPass.Enabled = True
            Me.TextBoxProxyUser.Enabled = True
            Me.LabelProxyPass.Enabled = True
            Me.LabelProxyUser.Enabled = True
            Me.LabelProxyDomain.Enabled = True
            Me.LabelProxyPort.Enabled = True
            Me.TextBoxProxyDomain.Enabled = True
            Me.TextBoxProxyPort.Enabled = True
        Else
            Me.TextBoxProxyPass.Enabled = False
            Me.TextBoxProxyUser.Enabled = False
            Me.LabelProxyPass.Enabled = False
            Me.LabelProxyUser.Enabled = False
            Me.LabelProxyDomain.Enabled = False
            Me.LabelProxyPort.Enabled = False
            Me.TextBoxProxyDomain.Enabled = False
            Me.TextBoxProxyPort.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Returns host and port through ByRef parameters. Stored settings win over the system proxy,
    ''' and any exception leaves both empty.
    ''' </summary>
    Private Sub GetProxyInfo(ByRef sOUTport As String, ByRef sOUTip As String)
        Try
            If (CheckProxyDetailsStored()) Then
                sOUTport = GetProxyPort()
                sOUTip = GetProxyHost()
            Else
                Dim proxy As Uri
                Dim uri As Uri = New Uri("https://www.reseller.example")
                ' GetProxy returns the target URI itself when no proxy applies, so an unchanged
                ' host means a direct connection and both fields stay empty.
                proxy = System.Net.WebRequest.DefaultWebProxy.GetProxy(uri)
                If proxy.Host = "www.reseller.example" Then
                    sOUTip = ""
                    sOUTport = ""
                Else
                    sOUTip = proxy.Host
                    ' Port is an Integer here and is converted to text on assignment.
                    sOUTport = proxy.Port
                End If
            End If
        Catch
            sOUTport = ""
            sOUTip = ""
        End Try
    End Sub

    ''' <summary>
    ''' Adds every non-"misc" subkey under the user hive as a user license, then lists only user
    ''' entries. The "misc" subkey holds settings such as proxy and server address.
    ''' </summary>
    Private Sub ReadUserLicensesToComboBox(ByVal sCAProductName As String)
        Try
            Dim RegKey As RegistryKey = Nothing
            RegKey = Registry.CurrentUser.OpenSubKey("Software\PWNetzlizenz\", False)
            For Each sItem As String In RegKey.GetSubKeyNames
                If sItem.ToLower <> "misc" Then
                    ' Subkeys are opened writable and stay open inside RegLicense for the later
                    ' property reads.
                    lics.Add(New RegLicense(RegKey.OpenSubKey(sItem, True), False))
                End If
            Next
            RegKey.Close()
            RegKey = Nothing
            For Each lic As RegLicense In lics
                If lic.bIsGlobal = False Then
                    LicensesComboBox.Items.Add(lic.ProductName_UI)
                End If
            Next

            If LicensesComboBox.Items.Count > 0 Then
                If sCAProductName <> "" Then
                    Try
                        ' Selects the matching entry if there is one, comparing names
                        ' case-insensitively. Each non-match resets the selection to 0, so index 0
                        ' stays selected when nothing matches.
                        For j As Integer = 0 To LicensesComboBox.Items.Count - 1
                            If GetProductNameFromBoxEntry(LicensesComboBox.Items.Item(j).ToString.ToLower) = sCAProductName.ToLower Then
                                LicensesComboBox.SelectedIndex = j
                                Exit For
                            Else
                                LicensesComboBox.SelectedIndex = 0
                            End If
                        Next
                    Catch
                        LicensesComboBox.SelectedIndex = 0
                    End Try
                Else
                    LicensesComboBox.SelectedIndex = 0
                End If
            End If
        Catch ex As Exception
            ' A missing user key makes GetSubKeyNames throw. The "no licenses" text appears only
            ' when the combo box is still empty, i.e. the global read found nothing either.
            If LicensesComboBox.Items.Count = 0 Then
                If bWithEnglishErrors = True Then
                    sReason = "No furhter local licenses found."
                Else
                    sReason = "Keine weiteren lokalen Lizenzen gefunden."
                End If
                StatusBox.AppendText(sReason & vbCrLf)
                sReason = ""
            End If
            StatusBox.AppendText("ReadLocalLicenses:" & ex.ToString & vbCrLf)
        End Try
    End Sub

    ''' <summary>
    ''' Machine-hive counterpart of the user reader. It adds every entry of lics to the combo box,
    ''' which lists only global entries because both callers clear lics right before.
    ''' </summary>
    Private Sub ReadGlobalLicensesToComboBox(ByVal sCAProductName As String)
        Try
            Dim RegKey As RegistryKey = Nothing
            RegKey = Registry.LocalMachine.OpenSubKey("Software\PWNetzlizenz\", False)
            For Each sItem As String In RegKey.GetSubKeyNames
                If sItem.ToLower <> "misc" Then
                    lics.Add(New RegLicense(RegKey.OpenSubKey(sItem, True), True))
                End If
            Next
            RegKey.Close()
            RegKey = Nothing
            For Each lic As RegLicense In lics
                LicensesComboBox.Items.Add(lic.ProductName_UI)
            Next
            If LicensesComboBox.Items.Count > 0 Then
                If sCAProductName <> "" Then
                    Try
                        For j As Integer = 0 To LicensesComboBox.Items.Count - 1
                            If GetProductNameFromBoxEntry(LicensesComboBox.Items.Item(j).ToString.ToLower) = sCAProductName.ToLower Then
                                LicensesComboBox.SelectedIndex = j
                                Exit For
                            Else
                                LicensesComboBox.SelectedIndex = 0
                            End If
                        Next
                    Catch
                        LicensesComboBox.SelectedIndex = 0
                    End Try
                Else
                    LicensesComboBox.SelectedIndex = 0
                End If
            End If
        Catch ex As Exception
            StatusBox.AppendText("ReadGlobalLicenses:" & ex.ToString & vbCrLf)
        End Try
    End Sub

    ''' <summary>
    ''' Cuts off the "(" and the character in front of it, e.g. "PWBom_2020 (User)" gives
    ''' "PWBom_2020". An entry without "(" gives "".
    ''' </summary>
    Private Function GetProductNameFromBoxEntry(ByVal sEntry As String) As String
        Dim pos1 As Integer = sEntry.IndexOf("(")
        If pos1 > -1 Then
            sEntry = sEntry.Substring(0, pos1 - 1)
        Else
            sEntry = ""
        End If
        Return sEntry
    End Function

    ''' <summary>
    ''' Takes everything after the first underscore, e.g. "PW_Tool_2020" gives "Tool_2020". A name
    ''' with no underscore gives "".
    ''' </summary>
    Private Function GetProductVersionFromBoxEntry(ByVal sEntry As String) As String
        Dim pos As Integer = sEntry.IndexOf("_")
        If pos > -1 Then
            sEntry = sEntry.Substring(pos + 1, sEntry.Length - pos - 1)
        Else
            sEntry = ""
        End If
        Return sEntry
    End Function

    ''' <summary>
    ''' True only when the text after the first "(" is exactly "Global)".
    ''' </summary>
    Private Function GetIsGlobalFromBoxEntry(ByVal sEntry As String) As Boolean
        Dim pos As Integer = sEntry.IndexOf("(")
        If pos > -1 Then
            sEntry = sEntry.Substring(pos + 1)
            If sEntry = "Global)" Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    Private Sub WhatsThatLabel_Click(sender As Object, e As EventArgs) Handles WhatsThatLabel.Click
        InfoPanel.Show()
    End Sub

    Private Sub InfoPanelCloseButton_Click(sender As Object, e As EventArgs) Handles InfoPanelCloseButton.Click
        InfoPanel.Hide()
    End Sub

    ''' <summary>
    ''' "Return all" is only enabled for tool family products.
    ''' </summary>
    Private Sub LicensesComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LicensesComboBox.SelectedIndexChanged
        Dim sProductName As String = GetProductNameFromBoxEntry(Me.LicensesComboBox.SelectedItem.ToString)
        If (IsPWToolsProduct(sProductName)) Then
            Me.CheckBox_ReturnAll.Enabled = True
        Else
            Me.CheckBox_ReturnAll.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Prefix test: IndexOf returning 0 means the name starts with a family entry, ignoring case,
    ''' so "pwbom_2020" matches "PWBom".
    ''' </summary>
    Private Function IsPWToolsProduct(ByVal sProductName As String) As Boolean
        For iProduct As Integer = 0 To Me.PWTOOLS_PRODUCTS.Length - 1
            If sProductName.IndexOf(Me.PWTOOLS_PRODUCTS(iProduct), StringComparison.InvariantCultureIgnoreCase) = 0 Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Adds to cSelectedProduct each family license in the combo box that passes validation in the
    ''' given scope and has exactly the given version. Failures are reported per product and
    ''' skipped. The return value is 0 in every case.
    ''' </summary>
    Private Function GetPWToolsProducts(ByVal version As String, ByVal bIsGlobal As Boolean, ByRef cSelectedProduct As Collection) As Integer
        If String.IsNullOrEmpty(version) OrElse IsNothing(cSelectedProduct) Then
            Return 0
        End If

        ' Entries of both scopes are visited, but validation uses bIsGlobal. An entry that exists
        ' only in the other scope therefore fails validation and is skipped.
        For Each itm As String In LicensesComboBox.Items
            Dim sProductName As String = GetProductNameFromBoxEntry(itm)
            If String.IsNullOrEmpty(sProductName) = False AndAlso IsPWToolsProduct(sProductName) = True Then
                If CheckLocalLicenseExistsAndValid(sProductName, bIsGlobal) = False Then
                    StatusBox.AppendText(sProductName & ": " & Me.sReason & vbCrLf)
                    Continue For
                End If
                If GetProductVersionFromBoxEntry(sProductName) = version Then
                    cSelectedProduct.Add(sProductName)
                End If
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' True only when the misc settings key exists under the user hive and both proxyhost and
    ''' proxyport are non-empty. Any exception counts as not stored.
    ''' </summary>
    Public Function CheckProxyDetailsStored() As Boolean
        Try
            Dim k As Microsoft.Win32.RegistryKey = Registry.CurrentUser.OpenSubKey("Software")
            k = k.OpenSubKey("PWNetzlizenz")
            If k Is Nothing Then
                Return False
            End If
            k = k.OpenSubKey("misc")
            If k Is Nothing Then
                Return False
            End If
            If CStr(k.GetValue("proxyhost")) = "" Then
                Return False
            End If
            If (CStr(k.GetValue("proxyport")) = "") Then
                Return False
            End If
            k.Close()
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads one value from the user's misc settings key. A missing key throws inside the chained
    ''' calls, is logged to the event log and the status box, and yields "". A missing value yields
    ''' Nothing, which callers treat as "".
    ''' </summary>
    Public Function ReadRegInfo(ByVal sKeyName As String) As String
        Dim sValue As String = ""
        Try
            Dim k As RegistryKey = Registry.CurrentUser.OpenSubKey("Software").OpenSubKey("PWNetzlizenz", RegistryKeyPermissionCheck.ReadSubTree).OpenSubKey("misc", RegistryKeyPermissionCheck.ReadSubTree)
            sValue = k.GetValue(sKeyName)
            k.Close()
            Return sValue
        Catch ex As Exception
            Try
                EventLog.WriteEntry("SL_LicReturner", "Reading reg-key:" & vbCrLf & "HKEY_CURRENT_USER\Software\PWNetzlizenz\misc, Value: " & sKeyName & vbCrLf & ex.ToString, EventLogEntryType.Error)
                StatusBox.AppendText("ReadRegInfo (" & sKeyName & "):" & ex.ToString & vbCrLf)
            Catch
            End Try
            Return ""
        End Try
    End Function

    Public Function GetProxyHost() As String
        Return ReadRegInfo("proxyhost")
    End Function

    Public Function GetProxyPort() As String
        Return ReadRegInfo("proxyport")
    End Function

    ''' <summary>
    ''' Server address override read by Init; an empty result keeps the default address.
    ''' </summary>
    Public Function GetServerIP() As String
        Dim sValue As String = ReadRegInfo("serverip")
        Return sValue
    End Function

End Class
