Imports System.Windows.Forms
Imports LanviRio.UI.Components.Controls.ExtendedBasis


''' <summary>
''' Extends PictureBoxEx so the picture box can take keyboard focus. The constructor marks it
''' selectable and a tab stop. A mouse press focuses it, and entering or leaving invalidates it so
''' that it is repainted. While it has focus, OnPaint draws a focus rectangle two pixels inside the
''' client area, on top of the base painting.
''' </summary>
Public Class PictureboxSelectable
    Inherits PictureBoxEx

#Region " Constructor "

    Public Sub New()
        Me.SetStyle(ControlStyles.Selectable, True)
        Me.TabStop = True
    End Sub

#End Region

#Region " Event Handler "

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)

        Me.Focus()
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnEnter(ByVal e As EventArgs)
        Me.Invalidate()
        MyBase.OnEnter(e)
    End Sub

    Protected Overrides Sub OnLeave(ByVal e As EventArgs)
        Me.Invalidate()
        MyBase.OnLeave(e)
    End Sub

    Protected Overloads Overrides Sub OnPaint(ByVal pe As PaintEventArgs)

        MyBase.OnPaint(pe)

        If Me.Focused Then
            Dim rc As Rectangle = Me.ClientRectangle
            rc.Inflate(-2, -2)
            ControlPaint.DrawFocusRectangle(pe.Graphics, rc)
        End If
    End Sub

#End Region

End Class
