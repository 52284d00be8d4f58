Partial Public Class OptionsControl
    ''' <summary>The tooltip of the control's fields (created in BuildLayout).</summary>
    Public Function GetToolTip() As ToolTip
        Return ToolTip1
    End Function

    Public Sub SetToolTip2(ByVal toolTip As ToolTip)
        ToolTip1 = toolTip
    End Sub
End Class
