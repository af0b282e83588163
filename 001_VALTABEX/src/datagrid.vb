Imports System
Imports System.Windows
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Windows.Forms.DataGridView
Imports System.Windows.Forms.DataGridViewColumn
Imports System.Windows.Forms.DataGridViewRow
Imports System.Windows.Forms.DataGridViewCell
Public Class datagrid
    Inherits System.Windows.Forms.DataGridViewColumnHeaderCell
    Private CheckBoxRegion As Rectangle
    Public m_checkAll As Boolean
    Protected Overrides Sub OnMouseClick(ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        ' Mouse location is relative to this header cell, so the region is tested from the cell's
        ' own origin.
        Dim rect As New Rectangle(New Point(0, 0), CheckBoxRegion.Size)
        ' Flips on every click of this header, before the hit test.
        m_checkAll = Not m_checkAll
        If rect.Contains(e.Location) Then
            Me.DataGridView.Invalidate()
        End If
        MyBase.OnMouseClick(e)
    End Sub
End Class
