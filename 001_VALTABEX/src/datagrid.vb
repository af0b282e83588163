' Defines a column header cell that draws a check box in its top left corner and flips a shared
' Boolean when a click lands on that box. Paint records the box size that OnMouseClick later tests
' against, so a click before the first paint hits an empty area and changes nothing.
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
    ''' <summary>
    ''' Set on each paint; its location is in grid coordinates, so only its size is used for hit
    ''' testing.
    ''' </summary>
    Private CheckBoxRegion As Rectangle
    ''' <summary>
    ''' Public, so other code may set it, but the header only shows a change after the grid
    ''' repaints.
    ''' </summary>
    Public m_checkAll As Boolean
    Protected Overrides Sub OnMouseClick(ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        ' The click location is relative to the cell, so the test area is rebuilt at the origin.
        ' For example, a 13x13 glyph gives a 17x17 area.
        Dim rect As New Rectangle(New Point(0, 0), CheckBoxRegion.Size)
        ' Only a click on the check box flips it.
        If rect.Contains(e.Location) Then
            m_checkAll = Not m_checkAll
            ' Repaints the whole grid so the header shows the new state.
            Me.DataGridView.Invalidate()
        End If
        ' The base handling still runs, even when the box was toggled.
        MyBase.OnMouseClick(e)
    End Sub
    ' Draws the check-all box at the cell's top left corner and keeps its region for the click test.
    Protected Overrides Sub Paint(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle, ByVal rowIndex As Integer, ByVal dataGridViewElementState As DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle, ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal paintParts As DataGridViewPaintParts)
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, dataGridViewElementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)
        ' IIf returns Object, which is converted to the enum here.
        Dim state As VisualStyles.CheckBoxState = IIf(m_checkAll, VisualStyles.CheckBoxState.CheckedNormal, VisualStyles.CheckBoxState.UncheckedNormal)
        Dim box As Size = CheckBoxRenderer.GetGlyphSize(graphics, state)
        ' Adds 2 pixels on each side, matching the 2-pixel offset the glyph is drawn at.
        CheckBoxRegion = New Rectangle(cellBounds.Location, New Size(box.Width + 4, box.Height + 4))
        CheckBoxRenderer.DrawCheckBox(graphics, New Point(cellBounds.X + 2, cellBounds.Y + 2), state)
    End Sub
End Class
