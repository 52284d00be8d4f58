' Draws a group box border in a color that can be set, instead of the system default. The caption
' sits on a patch of background color that covers the part of the border under the text.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst

Imports System.Windows.Forms
Imports System.Drawing

Public Class myGroupBox
    Inherits GroupBox
    Private boarderColor As Color = Color.Black
    Public Property BorderColor As Color
        Get
            Return boarderColor
        End Get
        Set
            Me.boarderColor = Value
        End Set
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)

        Dim tSize As Size
        Dim borderRect As Rectangle = Me.ClientRectangle

        If Not String.IsNullOrEmpty(Me.Text) Then
            tSize = TextRenderer.MeasureText(Me.Text, Me.Font)
        Else
            ' Measuring a sample string with tall and low letters gives a line height even when
            ' there is no caption. This keeps the border offset the same with or without text.
            tSize = TextRenderer.MeasureText("fgj", Me.Font)
        End If

        borderRect.X = borderRect.X + 2
        borderRect.Width = borderRect.Width - 6
        ' Moves the top edge down by half the text height so the line runs through the middle of
        ' the caption. For a height of 16, the top moves down 8 and the height shrinks by 10.
        borderRect.Y = CInt(borderRect.Y + tSize.Height / 2.0)
        borderRect.Height = CInt(borderRect.Height - tSize.Height / 2 - 2)
        ControlPaint.DrawBorder(e.Graphics, borderRect, Me.boarderColor, ButtonBorderStyle.Solid)

        If Not String.IsNullOrEmpty(Me.Text) Then

            Dim maskRectF      As Rectangle = Me.ClientRectangle

            maskRectF.X = maskRectF.X + 6
            maskRectF.Width = tSize.Width
            maskRectF.Height = tSize.Height

            ' Fills the caption area with BackColor before drawing the text, which hides the
            ' border line under the caption.
            Using backBrush As New SolidBrush(Me.BackColor)
                e.Graphics.FillRectangle(backBrush, maskRectF)
            End Using
            Using foreBrush As New SolidBrush(Me.ForeColor)
                e.Graphics.DrawString(Me.Text, Me.Font, foreBrush, maskRectF)
            End Using

        End If

    End Sub
End Class
