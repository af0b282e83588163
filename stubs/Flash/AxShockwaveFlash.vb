' Stand-in for the Flash player ActiveX control (AxShockwaveFlashObjects): no Flash runtime exists here.
' A plain control that shows its movie's name; the placeholder movie files under images/flash carry, as one
' line of text, the fscommand the real movie sends when clicked, e.g. fscommand("calc", "close_win").
' A click raises FSCommand with that command and its args. A movie holding no fscommand sends nothing.
Imports System.IO
Imports System.Text.RegularExpressions

Namespace Global.AxShockwaveFlashObjects

    Public Class _IShockwaveFlashEvents_FSCommandEvent
        Public command As String
        Public args As String
        Public Sub New(ByVal command As String, ByVal args As String)
            Me.command = command
            Me.args = args
        End Sub
    End Class

    Public Delegate Sub _IShockwaveFlashEvents_FSCommandEventHandler(ByVal sender As Object, ByVal e As _IShockwaveFlashEvents_FSCommandEvent)

    Public Class AxShockwaveFlash
        Inherits Control
        Implements ComponentModel.ISupportInitialize

        Private _movie As String = ""
        Public Event FSCommand As _IShockwaveFlashEvents_FSCommandEventHandler
        Public Property OcxState As AxHost.State

        Public Property Movie As String
            Get
                Return _movie
            End Get
            Set(ByVal value As String)
                _movie = value
                Invalidate()
            End Set
        End Property

        Public Sub BeginInit() Implements ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ComponentModel.ISupportInitialize.EndInit
        End Sub

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            MyBase.OnClick(e)
            Dim file As String = _movie.Replace("\", "/")
            If Not IO.File.Exists(file) Then Return
            Dim m As Match = Regex.Match(IO.File.ReadAllText(file), "fscommand\(""([^""]*)""\s*,\s*""([^""]*)""\)")
            If m.Success Then RaiseEvent FSCommand(Me, New _IShockwaveFlashEvents_FSCommandEvent(m.Groups(1).Value, m.Groups(2).Value))
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            e.Graphics.DrawRectangle(Pens.Gray, 0, 0, Width - 1, Height - 1)
            Dim name As String = IO.Path.GetFileNameWithoutExtension(_movie.Replace("\", "/"))
            TextRenderer.DrawText(e.Graphics, name, Font, ClientRectangle, ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak)
        End Sub
    End Class
End Namespace
