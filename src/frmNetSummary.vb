''' <summary>
''' Shows one grid row per controller in ControlNetwork, with columns for name, address, IP,
''' communication status and process value with its unit, and keeps the window width fitted to the
''' visible columns. ResetSummaryGrid sizes the grid and fills SumColumn, which maps each logical
''' column to a grid column index, or -1 when hidden. UpdateSummaryRow reads that map, so hidden
''' columns are skipped. UpdateSummaryGrid refreshes every row, rebuilds the grid first when it has
''' fewer rows than ControlCount, and blanks rows from ControlCount on. Closing only hides the form
''' unless the MDI parent is closing, and the resize logic restores the panel height after a
''' minimize.
''' </summary>
Public Class frmNetSummary
    Private _lastWindowState As FormWindowState = FormWindowState.Normal
    Private _lastPanelHeight As Integer
    ''' <summary>
    ''' Indexed by logical column (0 name through 4 temperature). It is only filled by
    ''' ResetSummaryGrid, so that must run before any row update; Load does this.
    ''' </summary>
    Private SumColumn(4) As SummaryCol

    Private Structure SummaryCol
        Dim Used As Boolean
        Dim Col As Int16
    End Structure

    Public Sub ResetSummaryGrid()
        Dim I As Int16

        grdNetSummary.ColumnCount = 5

        ' ControlCount values of 0 and 1 both give a single row.
        If ControlCount > 1 Then
            grdNetSummary.RowCount = ControlCount
        Else
            grdNetSummary.RowCount = 1
        End If

        grdNetSummary.ColumnHeadersVisible = True

        ' center content and header
        grdNetSummary.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        grdNetSummary.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        For I = 0 To 4
            grdNetSummary.Columns(I).SortMode = DataGridViewColumnSortMode.NotSortable
            grdNetSummary.Columns(I).Resizable = DataGridViewTriState.True
        Next

        For I = 0 To 4
            Select Case I
                Case 0
                    SumColumn(I).Used = True
                    grdNetSummary.Columns(I).HeaderText = "Name"
                Case 1
                    SumColumn(I).Used = True
                    grdNetSummary.Columns(I).Name = "Address"
                Case 2
                    ' The IP column is shown only when Use_Ethernet is true. Otherwise its Col is
                    ' -1 and UpdateSummaryRow never writes it.
                    SumColumn(I).Used = Use_Ethernet
                    grdNetSummary.Columns(I).Name = "IP"
                Case 3
                    SumColumn(I).Used = True
                    grdNetSummary.Columns(I).Name = "Online?"
                Case 4
                    SumColumn(I).Used = True
                    grdNetSummary.Columns(I).Name = "Temperature"
            End Select

            If SumColumn(I).Used Then
                SumColumn(I).Col = I
                grdNetSummary.Columns(I).Visible = True
            Else
                SumColumn(I).Col = -1
                grdNetSummary.Columns(I).Visible = False
            End If
        Next

        grdNetSummary.AutoResizeColumns()
    End Sub

    Public Sub UpdateSummaryGrid()
        Dim I, K As Int16

        ' Only growth triggers a rebuild. When ControlCount shrinks, the extra rows stay and are
        ' blanked below; for example, with 5 rows and ControlCount 3, rows 3 and 4 are cleared.
        If grdNetSummary.RowCount < ControlCount Then
            ResetSummaryGrid()
        End If

        For I = 0 To grdNetSummary.RowCount - 1
            If I < ControlCount Then
                UpdateSummaryRow(I)
            Else
                For K = 0 To grdNetSummary.ColumnCount - 1
                    grdNetSummary(K, I).Value = ""
                Next
            End If
        Next
    End Sub

    Public Sub UpdateSummaryRow(RowI As Int16)
        Dim Col As Integer ' columns
        Dim Row As Integer ' rows

        ' A row index with no ControlNetwork entry is skipped without touching the grid.
        If RowI > ControlNetwork.Length - 1 Then Exit Sub

        If RowI > grdNetSummary.RowCount - 1 Then
            ResetSummaryGrid()
        End If

        Row = RowI

        If SumColumn(0).Col >= 0 Then
            Col = SumColumn(0).Col
            grdNetSummary(Col, Row).Value = ControlNetwork(RowI).Name
        End If

        If SumColumn(1).Col >= 0 Then
            Col = SumColumn(1).Col
            grdNetSummary(Col, Row).Value = CStr(ControlNetwork(RowI).Address)
        End If

        If SumColumn(2).Col >= 0 Then
            Col = SumColumn(2).Col
            grdNetSummary(Col, Row).Value = ControlNetwork(RowI).IP
        End If

        If SumColumn(3).Col >= 0 Then
            Col = SumColumn(3).Col
            grdNetSummary(Col, Row).Value = CommStatStr(ControlNetwork(RowI).Status.CommStatus)
        End If

        If SumColumn(4).Col >= 0 Then
            Col = SumColumn(4).Col
            ' The unit suffix follows ProcessUnit: a ProcPV of 72 with DegF shows "72°F", with
            ' DegC "72°C", and with any other unit "72PU".
            Select Case ControlNetwork(RowI).Status.ProcessUnit
                Case CtrlProcessUnit.DegF
                    grdNetSummary(Col, Row).Value = CStr(ControlNetwork(RowI).Data.ProcPV) & "°F"
                Case CtrlProcessUnit.DegC
                    grdNetSummary(Col, Row).Value = CStr(ControlNetwork(RowI).Data.ProcPV) & "°C"
                Case Else
                    grdNetSummary(Col, Row).Value = CStr(ControlNetwork(RowI).Data.ProcPV) & "PU"
            End Select
        End If

        ' This runs on every row update, so a full UpdateSummaryGrid refits the columns and window
        ' once per controller.
        grdNetSummary.AutoResizeColumns()
        WindowWidthAutoFit()
    End Sub


    Private Sub frmNetSummary_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim UnloadMode As CloseReason = e.CloseReason

        ' For any other close reason the form is hidden and the close cancelled, keeping the
        ' instance and its grid for a later Show.
        If UnloadMode <> CloseReason.MdiFormClosing Then
            Me.Hide()
            e.Cancel = True
        End If
    End Sub

    Private Sub frmNetSummary_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ResetSummaryGrid()
        UpdateSummaryGrid()
        grdNetSummary.Height = Panel1.Height - 35
        _lastPanelHeight = Panel1.Height
    End Sub

    Private Sub frmNetSummary_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Transitions are detected against _lastWindowState, which is recorded at the end of every
        ' Resize.
        If Me.WindowState = FormWindowState.Minimized And _lastWindowState = FormWindowState.Normal Then
            CType(Me.MdiParent, frmMain).MinimizeWindowOnStatusBar(Me)
        Else
            If Me.Visible And Me.WindowState = FormWindowState.Normal And _lastWindowState = FormWindowState.Minimized Then
                ' Restores the panel height saved before minimizing.
                Panel1.Height = _lastPanelHeight
            End If
            ' Skips tiny sizes and keeps the grid 35 pixels shorter than the panel, matching Load.
            If Me.Height > 50 And Me.Width > 30 Then
                grdNetSummary.Height = Panel1.Height - 35
                _lastPanelHeight = Panel1.Height
            End If
        End If

        _lastWindowState = Me.WindowState
    End Sub

    Private Sub grdNetSummary_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles grdNetSummary.CellMouseDoubleClick
        ' Move to corresponding window
        If e.ColumnIndex = 0 And ControlNetwork IsNot Nothing Then
            ' A RowIndex of -1 is the header row; rows from ControlCount on hold no controller.
            If e.RowIndex >= 0 And e.RowIndex < ControlCount Then
                CWindow(ControlNetwork(e.RowIndex).WIndex).Show()
            End If
        End If
    End Sub

    Private Sub WindowWidthAutoFit()
        ' Resize summary window width to fit columns
        Dim I As Int32

        Dim TotWidth As Int32 = 0
        Dim MinWidth As Int32 = 300

        ' Find necessary width and add window's borders width
        Dim BorderWidth As Integer
        If (Me.Width - Me.ClientSize.Width) Mod 2 > 0 Then
            ' Half the frame width is rounded up, then one is added: a difference of 17 gives
            ' Int(8.5)+1 = 9, then 10; a difference of 16 gives 8, then 9.
            BorderWidth = Int(((Me.Width - Me.ClientSize.Width) / 2)) + 1
        Else
            BorderWidth = (Me.Width - Me.ClientSize.Width) / 2
        End If
        BorderWidth += 1

        For I = 0 To grdNetSummary.ColumnCount - 1
            If grdNetSummary.Columns(I).Visible Then
                TotWidth = TotWidth + grdNetSummary.Columns(I).Width
            End If
        Next
        TotWidth = TotWidth + grdNetSummary.RowHeadersWidth

        If TotWidth + (2 * BorderWidth) >= Me.Width Then
            'window is not large enough to display whole table
            Me.Width = TotWidth + (2 * BorderWidth)
        End If

        ' Taken together, the window ends at the exact fit width unless it was wider than the fit
        ' but no more than 300, in which case it becomes 300. For example, with a fit of 220, a
        ' width of 400 becomes 220 and a width of 250 becomes 300.
        If Me.Width > TotWidth + (2 * BorderWidth) Then
            If Me.Width > MinWidth Then
                ' currently too large, just needs to be truncated
                Me.Width = TotWidth + (2 * BorderWidth)
            Else
                ' If smaller than minimum width, set to minimum (extra spacing)
                Me.Width = MinWidth
            End If
        End If
    End Sub

End Class
