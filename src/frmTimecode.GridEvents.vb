Imports SocketTools.Internet
Imports System.Math
Imports System.Threading
Imports Extensions

Partial Public Class frmTimecode
    Inherits System.Windows.Forms.Form

    Public WithEvents mlb As MLListBox


#Region "Sub Forms"


    ''' <summary>
    ''' Row indexes in the grid start at 0 while m_iCurBurst is set one higher, so row 0 becomes
    ''' burst 1 and row 4 becomes burst 5. myBursts must be assigned before the first mouse-up on
    ''' the grid.
    ''' </summary>
    Private Sub dgv_MouseUp(sender As Object, e As MouseEventArgs) Handles dgvGuideTrack.MouseUp
        ' The grid is scrolled before the current burst is set, and the burst is taken from
        ' PublicVars.dgv's current row rather than from sender.
        dgv_code.dgvScrollSelectedToSpot(1)
        'Yes there are a lot of crazy ways the datagrid can be set
        'but for now just set the focus here.
        If PublicVars.dgv.CurrentRow IsNot Nothing Then myBursts.m_iCurBurst = PublicVars.dgv.CurrentRow.Index + 1

    End Sub


    ''' <summary>
    ''' RowPrePaint fires on every repaint of every row, so the active caption follows the selected
    ''' row each time the grid redraws, not only when the selection changes.
    ''' </summary>
    Sub dgv_RowPrePaint(sender As Object, e As DataGridViewRowPrePaintEventArgs) Handles dgvGuideTrack.RowPrePaint
        ' State is a set of flags, so the Selected bit is masked out; a selected row that is also
        ' visible or displayed still matches.
        If (e.State And DataGridViewElementStates.Selected) = DataGridViewElementStates.Selected Then
            dgv_code.dgvSetBurst(e.RowIndex)
        End If

    End Sub


#End Region 'Subs forms

End Class
