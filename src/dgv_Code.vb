Option Compare Text

Imports Microsoft.VisualBasic.PowerPacks
Imports ccTheater.PublicVars

Public Module dgv_code
    '   Clear out the DGV and make it empty
    Public Sub dgvClear()
        dgv.Rows.Clear()
        dgv.Columns.Clear()
    End Sub

    '   Add column into DGV. Column is not resizable and is not sortable
    Public Function dgvAddColumn(sName As String, sHeader As String) As Integer
        Dim col As New DataGridViewTextBoxColumn

        col.DefaultCellStyle.NullValue = PublicVars.NOP
        col.DefaultCellStyle.WrapMode = DataGridViewTriState.False
        col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        col.SortMode = DataGridViewColumnSortMode.NotSortable

        '   Set name and header
        col.Name = sName
        col.HeaderText = sHeader

        dgv.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        dgv.ColumnHeadersHeight = guideFont.GetHeight
        col.HeaderCell.Style.Font = New Font(guideFont, FontStyle.Bold)

        Return dgv.Columns.Add(col)

    End Function


    '   Add an item to column x in the next row in the DGV
    '   when dgv is in 'PROGRAM' mode, c = 1
    '   when dgv is in 'MONOLOGUE' mode, c = 0

    Public Sub dgvAddToColumn(c As Integer, s As String)
        Dim r As DataGridViewRow
        '   Doing this sets r = to the next row
        '   Note: the return value of dgvAppendRow is an integer with the newest row index
        r = dgv.Rows((dgvAppendRow))

        '   Set the required row height
        r.Height = dgvComputeTextHeight(s) + 2

        '   Add text to cell (c)
        r.Cells(c).Value = s

    End Sub


    '   Routine that computes how wide text will be, given font/size
    '   See ''https://stackoverflow.com/questions/1729582/determine-font-width-in-vb-net
    Public Function dgvComputeTextWidth(s As String)
        Dim theFont As Font = dgv.RowHeadersDefaultCellStyle.Font
        Dim theMetrics As SizeF
        Using theGraphicContext As Graphics = dgv.CreateGraphics
            theMetrics = theGraphicContext.MeasureString(s, theFont)
        End Using
        Return theMetrics.Width
    End Function

    '   Routine that computes how tall text will be, give font/size;
    '   include embedded vbCrs
    Public Function dgvComputeTextHeight(s As String) As Integer
        Dim numVbCrs As Integer = s.Split(vbCrLf).Count()
        Dim baseHeight As Integer = guideFont.GetHeight
        Return ((numVbCrs * baseHeight + 10))
    End Function

    '   Automatically create a new empty row in the datagridview.
    '   Return the index into the rows data structure of the appended row.
    Public Function dgvAppendRow()
        Dim u As Integer
        If dgv.Columns.Count = 0 Then
            '   There are no columns. Not sure if this can ever be called.
            u = -1
        Else
            '   The default value inside the cell when the newRow is added is whatever is 
            '   defined in the Style/DefaultCellStyle (Null value) of the first column.
            '   Recall that last one to set this, later defines what the starting value
            '   will be in the new cell.
            '   set the null value to something so it doesn't show a 0 (or empty)
            For Each c As DataGridViewColumn In dgv.Columns
                c.DefaultCellStyle.NullValue = NOP
            Next
            u = dgv.Rows.Add()
            dgv.Rows(u).HeaderCell.Value = String.Format("{0,2}", u + 1)

        End If
        Return u
    End Function

    '   Initialize the Datagridview wrt font, width and height of columns
    Public Sub dgvInitDgv()
        dgv.RowHeadersDefaultCellStyle.Font = guideFont
        dgv.ColumnHeadersDefaultCellStyle.Font = guideFont
    End Sub


    '   Turn on/off the management aspects of the DGV prior to/during a run.
    Public Sub dgvSetUiMode(local_uiMode As Integer)
        uiMode = local_uiMode
        Select Case local_uiMode

            Case PublicVars.UI_MODE_EDIT      ' EDIT
                '   Not used in Running mode
                dgv.ReadOnly = False
                dgv.AllowUserToAddRows = False
                dgv.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                dgv.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
                dgv.MultiSelect = True
                dgv.SelectionMode = DataGridViewSelectionMode.CellSelect


            Case PublicVars.UI_MODE_RUN      ' RUN
                dgv.ReadOnly = True
                dgv.AllowUserToAddRows = False
                dgv.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                dgv.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
                dgv.MultiSelect = False
                dgv.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                dgv.DefaultCellStyle.SelectionBackColor = Color.Blue
                dgv.DefaultCellStyle.BackColor = SystemColors.ControlLight
                dgv.DefaultCellStyle.Font = PublicVars.guideFont

        End Select

    End Sub

    Public Sub dgvSetBurst(iWhich As Integer)
        If g_frmMain.myBursts.Count = 0 Then Exit Sub
        '   Check if this is a monologue or a program
        If g_frmMain.myBursts.getIthBurst(iWhich + 1).captionStyle = CCSTYLETYPE.MONOLOGUE Then
            bInMonologue = True
        Else
            bInMonologue = False
        End If
    End Sub

    Public Sub dgvSetSelection(iRow As Integer)
        dgv.ClearSelection()
        If iRow < dgv.Rows.Count Then
            dgv.Rows(iRow).Selected = True
        Else
            dgv.Rows(dgv.Rows.Count - 1).Selected = True
        End If
        If iRow < dgv.Rows.Count Then
            dgv.CurrentCell = dgv.Rows(iRow).Cells(0)
        End If
        dgvScrollSelectedToSpot(1)
    End Sub

    Public Sub dgvScrollSelectedToSpot(ispot As Integer)
        If dgv.SelectedRows.Count > 0 Then
            '   The spot, ispot, passed as a parm allows some flexability
            '   in managing the auto-scroll/centering feature of the dgv.
            Dim iDesiredRow As Integer = dgv.SelectedRows(0).Index - 1
            If iDesiredRow < 0 Then iDesiredRow = 0
            dgv.FirstDisplayedScrollingRowIndex = iDesiredRow
        End If
    End Sub

    Public Sub dgvNextRow()
        If dgv.SelectedRows.Count = 0 Then Exit Sub
        Dim iCurRow = dgv.SelectedRows(0).Index
        If iCurRow < dgv.Rows.Count - 1 Then
            iMonologueLine = 1
            dgvSetSelection(iCurRow + 1)
        End If
    End Sub
    Public Sub dgvPrevRow()
    End Sub
End Module
