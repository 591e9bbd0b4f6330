' Progress screen that turns workflow events into visible state: phase labels in bold, a top
' progress bar, and a two-column list of files with per-row embedded progress bars. Events arrive
' in order through updateUI. START_OP selects the phase. SIGN_REPORT and SIGN_FINISHED fill the
' list in batches. DOWN_PROGRESS and DOWN_FINISHED move an embedded bar from row to row during
' download. INSTALL_PROGRESS marks rows as installed. _iRow, _lbuffer and _fase hold state across
' events; CLEARALL resets all three so the same screen can run the workflow again.
Imports System.ComponentModel
Imports System.Collections.Generic

Public Class frm_work_screen
    Inherits frm_Base_form

    ''' <summary>
    ''' Number of rows already moved from the buffer into the list view; the last added row is _iRow
    ''' - 1, which is scrolled into view after each flush.
    ''' </summary>
    Dim _iRow As Integer = 0
    ''' <summary>
    ''' Initial width of column 1, kept so it can be narrowed by exactly one scrollbar width once
    ''' the list scrolls.
    ''' </summary>
    Dim _lastColumnWidth As Integer = 0
    ''' <summary>
    ''' File rows waiting to be added to the list view in one BeginUpdate/EndUpdate block.
    ''' </summary>
    Dim _lbuffer As New List(Of ListViewItem)
    Const BUFFER_SIZE As Integer = 10
    ''' <summary>
    ''' Index of the bold phase label; -1 means none, so the first fase(0) call is not skipped.
    ''' </summary>
    Dim _fase As Integer = -1


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Overrides Sub initControl()

        ' Centres both controls by keeping the left margin equal on the right.
        Me.MyProgressBar1.Width = Me.Width - (MyProgressBar1.Location.X * 2)
        Me.MyListView1.Width = Me.Width - (MyListView1.Location.X * 2)

        With Me.MyListView1
            '********************************
            'listview con due colonne
            '********************************
            .Columns.Add("File", 0, HorizontalAlignment.Left)
            .Columns.Add("Progress", 0, HorizontalAlignment.Left)

            .View = View.Details
            .FullRowSelect = True
            .MultiSelect = False
            .BorderStyle = BorderStyle.FixedSingle
            .HeaderStyle = ColumnHeaderStyle.None

            '*** la prima colonna occupa il 60% della listview
            .Columns.Item(0).Width = .Width * 0.6
            ' With a list width of 500 this gives 300 and 200 pixels; columns are created with
            ' width 0 and sized here.
            .Columns.Item(1).Width = .Width * 0.4

            Me._lastColumnWidth = .Columns(1).Width


            'altezza fissa 8 file
            .Height = TextRenderer.MeasureText("0", .Font).Height * 8

        End With
        With Me.MyProgressBar1
            '***progress bar top
            .Style = ProgressBarStyle.Continuous
        End With

        'nasconde la size dei file nella fase download
        CType(Controls.Find("lbl_fase_2_size", True)(0), Label).Visible = False


    End Sub
    Overrides Sub updateUI(ByVal type As clsWorkflowManager.eEventType, ByVal args As Object)

        Select Case type
            Case clsWorkflowManager.eEventType.START_OP
                ' args carries an eStato value; each state maps to a phase label index, and the
                ' size label is shown only during file download.
                Select Case args
                    Case clsWorkflowManager.eStato.DELLISTDOWNLOAD
                        fase(0)
                    Case clsWorkflowManager.eStato.CHECKFILEDIFF
                        fase(1)
                    Case clsWorkflowManager.eStato.FILESDOWNLOAD
                        CType(Controls.Find("lbl_fase_2_size", True)(0), Label).Visible = True
                        fase(2)
                    Case clsWorkflowManager.eStato.INSTALL_FILES
                        CType(Controls.Find("lbl_fase_2_size", True)(0), Label).Visible = False
                        fase(3)
                    Case clsWorkflowManager.eStato.FINALCHECK
                        If Controls.ContainsKey("lbl_fase_3") Then
                            ' The final check reuses phase 3 with new label text, so fase(3)
                            ' returns at once if installation already made it active.
                            CType(Controls.Find("lbl_fase_3", True)(0), Label).Text = "Verifica installazione"
                            fase(3)
                        End If
                End Select
            Case clsWorkflowManager.eEventType.SIGN_REPORT
                ' Two-element array: the file name from args and an empty progress cell that later
                ' holds the embedded bar or a status word.
                Dim list As String() = New String(1) {}
                list(0) = CStr(args)
                list(1) = String.Empty

                Dim item As New ListViewItem(list)

                _lbuffer.Add(item)

                ' Rows are added in batches: the test is greater than BUFFER_SIZE, so the list is
                ' filled on the 11th buffered item. Rows left over are added on
                ' SIGN_FINISHED.
                If _lbuffer.Count > BUFFER_SIZE Then
                    '****add items from buffer****
                    Me.MyListView1.BeginUpdate()

                    '*** in order to avoid flickering restore columnwidth only when necessary 
                    '*** because restoring autosize the vertical scrollbar is added and removed alternately each time
                    If (Me.MyListView1.Scrollable And Me.MyListView1.Columns.Item(1).Width > Me._lastColumnWidth - System.Windows.Forms.SystemInformation.VerticalScrollBarWidth - 1) Then
                        ' Narrows column 1 so both columns fit beside the vertical scrollbar; with
                        ' a stored width of 200 and a 17 pixel scrollbar it becomes 182.
                        Me.MyListView1.Columns.Item(1).Width = Me._lastColumnWidth - System.Windows.Forms.SystemInformation.VerticalScrollBarWidth - 1
                    End If

                    For Each it As ListViewItem In Me._lbuffer
                        Me.MyListView1.Items.Add(it)
                        Me._iRow = Me._iRow + 1
                    Next

                    Me.MyListView1.EndUpdate()

                    ' EnsureVisible runs after EndUpdate so it scrolls to the newest row added
                    ' from the batch.
                    Me.MyListView1.EnsureVisible(_iRow - 1)

                    Me._lbuffer.Clear()
                End If

            Case clsWorkflowManager.eEventType.SIGN_PROGRESS
                ' args must already be within the bar's range, as it is assigned directly without
                ' clamping.
                Me.MyProgressBar1.Value = CInt(args)
            Case clsWorkflowManager.eEventType.SIGN_FINISHED
                ' Flushes the rows left over that did not reach a full batch during SIGN_REPORT.
                If Me._lbuffer.Count > 0 Then
                    'flush buffer
                    Me.MyListView1.BeginUpdate()
                    '*** in order to avoid flickering restore columnwidth only when necessary 
                    '*** because restoring autosize the vertical scrollbar is added and removed alternately each time
                    If (Me.MyListView1.Scrollable And Me.MyListView1.Columns.Item(1).Width > Me._lastColumnWidth - System.Windows.Forms.SystemInformation.VerticalScrollBarWidth - 1) Then
                        Me.MyListView1.Columns.Item(1).Width = Me._lastColumnWidth - System.Windows.Forms.SystemInformation.VerticalScrollBarWidth - 1
                    End If

                    For Each it As ListViewItem In Me._lbuffer
                        Me.MyListView1.Items.Add(it)
                        Me._iRow = Me._iRow + 1
                    Next
                    Me.MyListView1.EndUpdate()
                    Me.MyListView1.EnsureVisible(Me._iRow - 1)
                    Me._lbuffer.Clear()
                End If
                If Me.MyListView1.Items.Count > 0 Then
                    ' Download starts at the first row, so its cell gets the first embedded
                    ' progress bar and the view returns to the top.
                    Me.addProgressBar(0)
                    Me.MyListView1.EnsureVisible(0)
                    Me.MyListView1.Update()
                End If

            Case clsWorkflowManager.eEventType.DOWN_PROGRESS

                ' args is an array: row index, progress value and bytes downloaded so far; an
                ' index of -1 updates only the overall bar.
                If args(0) = -1 Then
                    Me.MyProgressBar1.Value = args(1)
                Else
                    CType(Me.MyListView1.GetEmbeddedControl(1, args(0)), myProgressBar).Value = args(1)

                    If (mCheck.lFile.Count - 1) > 0 Then
                        Dim val As Integer
                        ' Overall progress comes from the row index: with 5 files, row 2 gives 2 /
                        ' 4 * 100 = 50.
                        val = (args(0) / (mCheck.lFile.Count - 1)) * 100
                        If val > 100 Then val = 100
                        If val < 0 Then val = 0
                        Me.MyProgressBar1.Value = val
                    End If
                    Dim num, den As Int64
                    ' Bytes are converted to KB; 1,536,000 bytes gives 1500, and the count is
                    ' capped at the total so the label never shows more than the total.
                    num = Convert.ToInt64(args(2) / 1024)
                    den = Convert.ToInt64(mCheck.totalSize / 1024)
                    If num > den Then num = den
                    Dim s_num = num.ToString("N")
                    Dim s_den = den.ToString("N")
                    ' Format "N" adds two decimals, so removing the last three characters drops
                    ' the decimal separator and digits, turning "1,500.00" into "1,500".
                    CType(Controls.Find("lbl_fase_2_size", True)(0), Label).Text = s_num.Substring(0, s_num.Length - 3) + " di " + s_den.Substring(0, s_den.Length - 3) + " KB"
                End If
            Case clsWorkflowManager.eEventType.DOWN_FINISHED
                Me.MyListView1.BeginUpdate()
                ' args is the number of finished files; the row that just finished, args - 1,
                ' loses its bar and is marked complete.
                If CInt(args) > 0 Then
                    Me.MyListView1.RemoveEmbeddedControl(Me.MyListView1.GetEmbeddedControl(1, CInt(args) - 1))
                    Me.MyListView1.Items.Item(CInt(args) - 1).SubItems.Item(1).Text = "completato"
                    ' When the finished count equals the row count, downloading is over: the
                    ' overall bar is reset and the list scrolls back to the top, and no new bar is
                    ' added.
                    If CInt(args) = Me.MyListView1.Items.Count Then
                        Me.MyListView1.EndUpdate()
                        Me.MyProgressBar1.Value = 0
                        Me.MyListView1.TopItem = Me.MyListView1.Items.Item(0)
                        Exit Select
                    End If
                End If
                ' Otherwise the next row, whose index equals the finished count, gets a new
                ' progress bar.
                Me.addProgressBar(CInt(args))
                Me.MyListView1.TopItem = Me.MyListView1.Items.Item(CInt(args) - 1)
                Me.MyListView1.EndUpdate()
            Case clsWorkflowManager.eEventType.INSTALL_PROGRESS
                If (mCheck.lFile.Count - 1) > 0 Then
                    Dim val As Integer
                    ' Same row-index scaling as during download, clamped to 0..100.
                    val = (CInt(args) / (mCheck.lFile.Count - 1)) * 100
                    If val > 100 Then val = 100
                    If val < 0 Then val = 0
                    Me.MyProgressBar1.Value = val
                End If
                Me.MyListView1.BeginUpdate()
                If CInt(args) > 0 Then
                    Me.MyListView1.Items.Item(CInt(args) - 1).SubItems.Item(1).Text = "installato"
                    ' Subitem colours are ignored while the row style applies to subitems, so it
                    ' is turned off before the status text is coloured green.
                    Me.MyListView1.Items.Item(CInt(args) - 1).UseItemStyleForSubItems = False
                    Me.MyListView1.Items.Item(CInt(args) - 1).SubItems.Item(1).ForeColor = Drawing.Color.Green
                    Me.MyListView1.TopItem = Me.MyListView1.Items.Item(CInt(args) - 1)
                End If
                Me.MyListView1.EndUpdate()
            Case clsWorkflowManager.eEventType.ERROR
                ' -1 matches no phase label, so every phase label returns to regular style.
                fase(-1)
                Me.MyProgressBar1.Value = 100
                Me.MyListView1.Items.Clear()
            Case clsWorkflowManager.eEventType.CLEARALL
                Me.MyListView1.Items.Clear()
                Me._lbuffer.Clear()
                Me._iRow = 0
                ' Clearing the buffer and _iRow here makes row numbering and batching start from
                ' zero in the next run.
                Me.MyProgressBar1.Value = 0
        End Select
    End Sub

    ''' <summary>
    ''' Sets label lbl_fase_i to bold and every other lbl_fase_ label to regular, and stores i so a
    ''' repeated call does nothing.
    ''' </summary>
    Sub fase(ByVal i As Integer)
        'se è uguale a quella attiva esce senza fare nulla
        If i = _fase Then Exit Sub

        ' Labels are found by Name, so phase i needs a label named lbl_fase_i. Any other value,
        ' such as -1, sets every phase label to regular and becomes _fase.
        If Controls.ContainsKey("lbl_fase_" + i.ToString) Then
            For Each lbl As Control In Controls
                If lbl.Name.StartsWith("lbl_fase_") Then
                    Dim f As Font = lbl.Font
                    If String.Compare(lbl.Name, "lbl_fase_" + i.ToString) = 0 Then
                        ' A Font style cannot be changed in place, so a new Font is built from the
                        ' old family, size and unit.
                        lbl.Font = New Font(f.FontFamily, f.Size, FontStyle.Bold, f.Unit)
                    Else
                        lbl.Font = New Font(f.FontFamily, f.Size, FontStyle.Regular, f.Unit)
                    End If
                End If
            Next
            _fase = i
        Else
            For Each lbl As Control In Controls
                If lbl.Name.StartsWith("lbl_fase_") Then
                    Dim f As Font = lbl.Font
                    lbl.Font = New Font(f.FontFamily, f.Size, FontStyle.Regular, f.Unit)
                End If
            Next
            _fase = i
        End If
    End Sub

    Overrides Sub reset()
        ' Resets only the bar and the rows; _lbuffer, _iRow and _fase stay as they are.
        Me.MyProgressBar1.Value = 0

        Me.MyListView1.Items.Clear()

    End Sub

    'aggiunge una progress bar alla listview alla riga puntata da index
    Private Sub addProgressBar(ByVal index As Integer)
        Dim emb As New myProgressBar
        emb.Style = ProgressBarStyle.Continuous
        ' Sized to the progress column less 4 pixels so the bar sits inside the cell.
        emb.Width = Me.MyListView1.Columns.Item(1).Width - 4
        emb.Value = 0
        ' Puts the bar in column 1 of row index, docked left, through the custom list view's
        ' embedded-control support; GetEmbeddedControl(1, index) later finds it there.
        MyListView1.AddEmbeddedControl(emb, 1, index, DockStyle.Left, False)

    End Sub


End Class
