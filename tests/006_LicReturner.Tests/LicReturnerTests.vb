' Runs the program's form as it starts, on licences that the tests write into the registry.
' No valid key is made: the return is tried with a licence that fails the local check, and the
' server request is tried behind that check, against the refusing licence server stand-in.
' Mono's registry keeps key names in lower case, so the products are written that way.
Public Class LicReturnerTests
    Implements IDisposable

    Private ReadOnly server As New LicenseServer.Server(18087)
    ''' <summary>
    ''' xUnit builds a new instance of the test class for each fact, so every test gets a fresh
    ''' form, fresh registry keys and a fresh server, and Dispose removes them afterwards.
    ''' </summary>
    Private ReadOnly form As New LicReturner.Form1()

    Public Sub New()
        server.Start()
        ' The user licence has a Serial and a Key value that cannot pass the local check, so
        ' clicking return must stop before any request is sent.
        Using k = Registry.CurrentUser.CreateSubKey("Software\PWNetzlizenz\pwcoordtool_9")
            k.SetValue("Serial", "4711")
            k.SetValue("Key", "not-a-key")
        End Using
        ' The LocalMachine licence has only a Serial; it exists so that the list shows an entry
        ' marked Global next to the User one.
        Using k = Registry.LocalMachine.CreateSubKey("Software\PWNetzlizenz\quaneno_9")
            k.SetValue("Serial", "4711")
        End Using
        Using k = Registry.CurrentUser.CreateSubKey("Software\PWNetzlizenz\misc")
            k.SetValue("proxyhost", "proxy.local")
            k.SetValue("proxyport", "3128")
        End Using
        ' The form is shown only after all keys exist, because the tests expect the licence list
        ' and proxy boxes to be filled without any further call.
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        server.Dispose()
        ' Passing False means a missing subtree is not an error, so teardown still completes when
        ' a key is already gone.
        Registry.CurrentUser.DeleteSubKeyTree("Software\PWNetzlizenz\pwcoordtool_9", False)
        Registry.LocalMachine.DeleteSubKeyTree("Software\PWNetzlizenz\quaneno_9", False)
    End Sub

    Private Function Invoke(name As String, ParamArray args() As Object) As Object
        ' Reflection reaches the form's non-public instance methods by name alone; GetMethod
        ' throws if that name has overloads, and a Boolean result comes back boxed as Object.
        Return GetType(LicReturner.Form1).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, args)
    End Function

    <Fact>
    Public Sub ListsUserAndGlobalLicencesAndPreselectsFromCommandLine()
        Assert.Contains("quaneno_9 (Global)", form.LicensesComboBox.Items.Cast(Of String))
        Assert.Contains("pwcoordtool_9 (User)", form.LicensesComboBox.Items.Cast(Of String))
        ' Init with a product name selects that product's entry, while the name "PWTools" is
        ' expected to tick the return-all box instead.
        Invoke("Init", "pwcoordtool_9")
        Assert.Equal("pwcoordtool_9 (User)", form.LicensesComboBox.SelectedItem)
        Invoke("Init", "PWTools")
        Assert.True(form.CheckBox_ReturnAll.Checked)
    End Sub

    <Fact>
    Public Sub ReturnStopsAtTheLocalCheckAndTheServerRefuses()
        form.LicensesComboBox.SelectedItem = "pwcoordtool_9 (User)"
        form.ReturnNowButton.PerformClick()
        Assert.Contains("Echtheit Ihrer Lizenz", form.StatusBox.Text)
        ' Zero requests shows that the refusal came from the local check and not from the server.
        Assert.Equal(0, server.Requests)

        ' Calling the method directly skips the local check and sends exactly one request; the
        ' refusing server makes it return False, and the user licence key stays in the registry.
        Dim ok = Invoke("Connect2ServerAndReturnLicense", "4711", "pwcoordtool_9", "x", server.Address, False)
        Assert.False(ok)
        Assert.Equal(1, server.Requests)
        Assert.NotNull(Registry.CurrentUser.OpenSubKey("Software\PWNetzlizenz\pwcoordtool_9"))
    End Sub

    <Fact>
    Public Sub ProxyBoxesComeFromMiscAndTheLoginCheckboxCanBeReached()
        Assert.Equal("proxy.local", form.TextBoxProxyDomain.Text)
        Assert.Equal("3128", form.TextBoxProxyPort.Text)
        Dim box = form.CheckBoxProxyLogin
        ' Left and Top are relative to the form, and integer division gives the box's middle
        ' pixel; GetChildAtPoint returns the control found there, so Same proves that no other
        ' control covers the checkbox.
        Dim center = New Drawing.Point(box.Left + box.Width \ 2, box.Top + box.Height \ 2)
        Assert.Same(box, form.GetChildAtPoint(center))
        box.Checked = True
        Assert.True(form.TextBoxProxyUser.Enabled And form.TextBoxProxyDomain.Enabled)
    End Sub

    <Fact>
    Public Sub LanguageSwitchInfoPanelAndClose()
        form.EnglishToolStripMenuItem.PerformClick()
        Assert.Equal("Return now", form.ReturnNowButton.Text)
        form.DeutschToolStripMenuItem.PerformClick()
        Assert.Equal("Jetzt zurückgeben", form.ReturnNowButton.Text)
        ' The click handler is private, so it is invoked by reflection with no sender.
        Invoke("WhatsThatLabel_Click", Nothing, EventArgs.Empty)
        Assert.True(form.InfoPanel.Visible)
        form.InfoPanelCloseButton.PerformClick()
        Assert.False(form.InfoPanel.Visible)
        form.ButtonClose.PerformClick()
        Assert.False(form.Visible)
    End Sub
End Class
