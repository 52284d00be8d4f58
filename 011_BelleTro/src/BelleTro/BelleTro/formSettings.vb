' Edits the SolidWorks restart interval of the settings object passed in; the value is written
' back only when OK is clicked, so Cancel leaves it unchanged.
Namespace BelleTro.BelleTro
Public Class formSettings

   Dim m_Settings As cSettings = Nothing

   Public Sub New(ByRef Settings As cSettings)

      m_Settings = Settings

      ' Dieser Aufruf ist für den Designer erforderlich.
      InitializeComponent()

   End Sub

   Private Sub formSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
      numRestarts.Value = m_Settings.RestartSWCounter

   End Sub


   Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
      Close()
   End Sub

   Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
      ' Writes into the caller's object.
      m_Settings.RestartSWCounter = System.Convert.ToInt32(numRestarts.Value)
      Close()
   End Sub

End Class
End Namespace
