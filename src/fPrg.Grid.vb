' Partial form code that fills a DataGridView-derived grid from the "struct" table, keeps
' dependent cells current after edits, and starts cell editing. LoadData selects the list or grid
' layout with GetDataView and records the chosen mode in the grid's Tag, which EditData reads
' later. Each cell's Tag holds "key:value" parameters (id, ix, ixp, value, type, type2, tbl,
' audio) written with SetParameter. EditData, RefreshObjData_AsGrid/_AsList and RefreshRow read
' those parameters back with GetParameter instead of querying the database again. A type 5 cell is
' formatted with the Tag of the cell type2 steps before it, where 0 means 1: one column to the
' left in grid mode, one row up in list mode. EditData hands the result of an edit through the
' shared txtAUX box and the EditCellRow/EditCellColumn fields.
Partial Public Class fPrg
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the grid in two passes. The first pass adds the label column 0 and the rows, one per
    ''' child record of idP. The second pass takes each row's record id and reads that record's own
    ''' children into columns 1, 2, … of the row.
    ''' </summary>
    Private Sub LoadData_AsGrid(ByVal idP As Long, ByVal ixP As Integer, ByVal cn As OleDb.OleDbConnection, ByVal buf As List(Of Byte), ByVal g As mClasses.cGRD)
        Dim i As Integer = -1
        Dim r As Integer
        Dim c As Integer
        Dim stSQL As String = ""

        g.Rows.Clear()
        g.Columns.Clear()
        ' CellSelect is needed while columns are added. New columns default to Automatic sort
        ' mode, and a DataGridView rejects Automatic columns under ColumnHeaderSelect, which is
        ' only set back at the end.
        g.SelectionMode = DataGridViewSelectionMode.CellSelect
        'RIGHE
        stSQL = "SELECT * FROM struct WHERE del=0 AND idp=" & idP & " AND view2=" & DataExchangeMode.GRD.ToString
        stSQL = stSQL & " AND adv<=" & myCfgPrg.prg_adv.ToString
        stSQL = stSQL & " ORDER BY ord"

        Dim cm As New OleDb.OleDbCommand(stSQL, cn)
        Dim rd As OleDb.OleDbDataReader = cm.ExecuteReader
        If rd.HasRows Then
            ' The label column is created only when there is at least one row record, so c is 0
            ' here.
            c = g.Columns.Add("", "")
            While rd.Read

                ' A maxi of 0 gives one row with ix 0. A maxi of N gives N rows with ix 1..N; for
                ' example, maxi 3 adds rows with ix 1, 2 and 3 from the same record.
                If rd.Item("maxi") = 0 Then
                    r = g.Rows.Add
                    'Label
                    g.Rows(r).Cells(c).Value = GetItemLabel(0, rd, buf)
                    SetParameter(g.Rows(r).Cells(c).Tag, "id:", rd.Item("id").ToString)
                    SetParameter(g.Rows(r).Cells(c).Tag, "ix:", "0")
                Else
                    Dim iMax As Integer = rd.Item("maxi")
                    i = 1
                    Do While i <= iMax
                        r = g.Rows.Add
                        If Not IsDBNull(rd.Item("tblcalc2")) Then
                            ' The greying test runs only when tblcalc2 is above 1, and it uses the
                            ' row's ix. RefreshRow repeats the same test after an edit.
                            If rd.Item("tblcalc2") > 1 Then
                                If CheckCalcValue(i, rd.Item("tblcalc2"), cn, buf) Then
                                    g.Rows(r).DefaultCellStyle.ForeColor = SystemColors.GrayText
                                End If
                            End If
                        End If

                        'Label
                        g.Rows(r).Cells(c).Value = GetItemLabel(i, rd, buf)
                        ' The id and ix on the label cell are what the second pass and RefreshRow
                        ' use to find this row's record again.
                        SetParameter(g.Rows(r).Cells(c).Tag, "id:", rd.Item("id").ToString)
                        SetParameter(g.Rows(r).Cells(c).Tag, "ix:", i.ToString)
                        i += 1
                    Loop
                End If
            End While
        End If
        rd.Close()
        cm.Dispose()

        ' c restarts at 0 for each row and goes up by one per child record. Column headers
        ' therefore come from the first row that reaches that column. If row 0 has 3 children and
        ' row 1 has 4, columns 1–3 take row 0's labels and column 4 takes row 1's.
        For r = 0 To g.Rows.Count - 1
            c = 0
            stSQL = GetParameter(g.Rows(r).Cells(c).Tag, "id:")
            stSQL = "SELECT * FROM struct WHERE del=0 AND idp=" & CLng(stSQL) & " And view2=" & DataExchangeMode.GRD.ToString
            stSQL = stSQL & " AND adv<=" & myCfgPrg.prg_adv.ToString
            stSQL = stSQL & " ORDER BY ord"
            cm = New OleDb.OleDbCommand(stSQL, cn)
            rd = cm.ExecuteReader
            If rd.HasRows Then
                Do While rd.Read
                    c += 1
                    ' A column is added only when this row goes beyond the existing columns.
                    ' Columns are appended in order, so the returned index equals the c it
                    ' replaces.
                    If g.ColumnCount <= c Then
                        stSQL = GetItemLabel(0, rd, buf)
                        If Not IsDBNull(rd.Item("indent")) Then stSQL = Space(rd.Item("indent")) & stSQL
                        c = g.Columns.Add("", stSQL)
                        g.Columns(c).HeaderCell.Style.ForeColor = nodeTrw1.ForeColor
                        If Not IsDBNull(rd.Item("adv")) Then
                            If rd.Item("adv") > 0 Then g.Columns(c).HeaderCell.Style.ForeColor = AdvColor
                        End If
                        g.Columns(c).Width = 100
                        ' A width of 0 keeps the default 100. Otherwise the stored value is
                        ' integer-divided by 15, so 1500 gives 100 and 1520 gives 101.
                        If rd.Item("width") <> 0 Then g.Columns(c).Width = rd.Item("width") \ 15
                        g.Columns(c).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        If Not IsDBNull(rd.Item("align")) Then
                            ' An align of 1 means right and 2 means centre. Any other value, or a
                            ' null, leaves the cell left-aligned.
                            Select Case rd.Item("align")
                                Case 1 : g.Columns(c).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                                Case 2 : g.Columns(c).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                            End Select
                        End If
                        g.Columns(c).HeaderCell.Style.Alignment = g.Columns(c).DefaultCellStyle.Alignment
                        g.Columns(c).HeaderCell.Style.Font = myCfgDrawing.NoteFont
                    End If

                    ' The value is computed through the record's tblcalc formula only when nb and
                    ' mb are both 0. Otherwise it is read for row index r+1, so grid row 0 is
                    ' index 1.
                    If rd.Item("nb") = 0 And rd.Item("mb") = 0 And Not IsDBNull(rd.Item("tblcalc")) Then
                        'LEGGE EVENTUALE FORMULA DI CALCOLO 
                        stSQL = Prg_GetValueCalc(r + 1, rd.Item("tblcalc"), cn, buf)
                    Else
                        'LEGGE DATI DELL'OGGETTO
                        stSQL = Prg_GetValue(r + 1, ixP, rd, cn, buf)
                    End If

                    stSQL = Trim(stSQL)      'OBLIGATORIO TRIM() IN QUANTO DA UN VALORE SEMPRE *********
                    'CELLA PER LABEL
                    Dim tg As String = ""
                    ' A type 5 cell borrows the Tag of an earlier cell in the same row: type2
                    ' columns back, or the cell directly left when type2 is 0. With c=4 and
                    ' type2=2 it uses column 2. That cell was filled earlier in this loop. type2
                    ' must be smaller than c, or the index falls before column 0.
                    If rd.Item("type") = 5 Then
                        If rd.Item("type2") = 0 Then
                            tg = g.Rows(r).Cells(c - 1).Tag
                        Else
                            tg = g.Rows(r).Cells(c - rd.Item("type2")).Tag
                        End If
                    End If

                    g.Rows(r).Cells(c).Value = Prg_GetFormattedValue(stSQL, tg, buf, rd, cm.Connection)

                    'MASCHERA TUTTO PER PASSWORD
                    If rd.Item("type") = 1 Then
                        Select Case rd.Item("tbl")
                            Case 3, 5, 1
                                ' Only the displayed text is masked, with the same number of
                                ' asterisks as characters. The unmasked value is still stored
                                ' under "value:" in the Tag below.
                                g.Rows(r).Cells(c).Value = StrDup(g.Rows(r).Cells(c).Value.Length, "*")
                        End Select
                    End If
                    '
                    SetParameter(g.Rows(r).Cells(c).Tag, "id:", rd.Item("id").ToString)
                    ' The "ix:" in a data cell is the row position r+1, not the ix of the row
                    ' record. "value:" keeps the trimmed raw value that the refresh methods format
                    ' again.
                    SetParameter(g.Rows(r).Cells(c).Tag, "ix:", (r + 1).ToString)
                    SetParameter(g.Rows(r).Cells(c).Tag, "ixp:", ixP.ToString)
                    SetParameter(g.Rows(r).Cells(c).Tag, "value:", stSQL)
                    SetParameter(g.Rows(r).Cells(c).Tag, "type:", rd.Item("type"))
                    SetParameter(g.Rows(r).Cells(c).Tag, "type2:", rd.Item("type2"))
                    SetParameter(g.Rows(r).Cells(c).Tag, "tbl:", rd.Item("tbl"))
                    stSQL = ""
                    ' The audio code is the two characters after "audio:" in idh, matched
                    ' case-insensitively. For example, "x audio:12" gives "12". With no idh or no
                    ' marker, an empty string is stored.
                    If Not IsDBNull(rd.Item("idh")) Then
                        Dim pos As Integer
                        pos = InStr(CStr(rd.Item("idh")), "audio:", CompareMethod.Text)
                        If pos > 0 Then stSQL = Mid(rd.Item("idh"), pos + "audio:".Length, 2)
                    End If
                    SetParameter(g.Rows(r).Cells(c).Tag, "audio:", stSQL)

                    ' Header colours mark a cell as read-only. EditData compares exactly these
                    ' colours to refuse editing. Type 0 cells are also blanked.
                    If rd.Item("type") = 0 Or rd.Item("locked") = 1 Then
                        g.Rows(r).Cells(c).Style.BackColor = g.ColumnHeadersDefaultCellStyle.BackColor
                        g.Rows(r).Cells(c).Style.ForeColor = g.ColumnHeadersDefaultCellStyle.ForeColor
                        If rd.Item("type") = 0 Then g.Rows(r).Cells(c).Value = ""
                    End If
                Loop
            End If
            rd.Close()
            cm.Dispose()
        Next
        g.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        g.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
        g.Columns(0).DefaultCellStyle = g.ColumnHeadersDefaultCellStyle
        g.Columns(0).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The label column stays visible while scrolling sideways and uses the header style. That
        ' same style also makes EditData refuse to edit it.
        g.Columns(0).Frozen = True
        For c = 1 To g.Columns.Count - 1
            ' AllCells sizes the column to its content at once. Switching back to None keeps that
            ' width and stops any further automatic resizing. The width from the struct record is
            ' replaced here.
            g.Columns(c).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            g.Columns(c).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            ' Every data column must be NotSortable before ColumnHeaderSelect is set on the next
            ' lines, or the DataGridView throws an exception.
            g.Columns(c).SortMode = DataGridViewColumnSortMode.NotSortable        '<<<<<<<<<< PERCHE'???
        Next
        g.SelectionMode = DataGridViewSelectionMode.ColumnHeaderSelect
    End Sub
    ''' <summary>
    ''' Clears the grid, fills it with the layout GetDataView reports for idP, and stores that mode
    ''' in g.Tag. A mode that matches neither branch leaves the grid empty and hidden.
    ''' </summary>
    Private Sub LoadData(ByVal idP As Long, ByVal ixP As Integer, ByVal cn As OleDb.OleDbConnection, ByVal g As mClasses.cGRD, ByVal buf As List(Of Byte))
        Dim dView As Integer = GetDataView(idP, cn)

        ' The wait cursor and SuspendLayout cover the whole rebuild. Both are undone at the end of
        ' this method.
        Cursor = Cursors.WaitCursor
        g.SuspendLayout()

        g.Rows.Clear()
        g.Columns.Clear()


        If dView = DataExchangeMode.LST Then
            LoadData_AsList(idP, ixP, myCN, buf, g)     ' 30-1-2022
        ElseIf dView = DataExchangeMode.GRD Then
            LoadData_AsGrid(idP, ixP, myCN, buf, g)
        End If

        g.Tag = dView.ToString

        ' When data columns exist, the first data cell of row 0 becomes current, so the label
        ' column is never selected first.
        If g.Columns.Count > 1 Then g.CurrentCell = g.Item(1, 0)
        g.Visible = g.Columns.Count > 0
        g.ResumeLayout()
        Cursor = DefaultCursor
    End Sub
    Private Sub RefreshObjData_AsGrid(ByVal r As Integer, ByVal c As Integer, ByVal buf As List(Of Byte))
        Dim id As String        'id
        Dim myValue As String   'nuovo valoe
        Dim myCellValue As String
        Dim i As Integer
        Dim t As String

        grd.SuspendLayout()

        ' The edited cell's whole Tag, not its value, is what dependent type 5 cells receive as
        ' their formatting context.
        t = grd.Rows(r).Cells(c).Tag

        ' After the cell at (r, c) changes, the type 5 cells to its right in the same row whose
        ' offset points back to column c are re-formatted with the edited cell's tag.
        For i = c + 1 To grd.Columns.Count - 1
            myCellValue = GetParameter(grd.Rows(r).Cells(i).Tag, "type:")
            If Val(myCellValue) = 5 Then
                ' A type2 of 0 is treated as an offset of 1, the same as at load time.
                myCellValue = CInt(GetParameter(grd.Rows(r).Cells(i).Tag, "type2:"))
                If myCellValue = 0 Then myCellValue = 1
                ' For example, a cell at column 5 with type2 2 points at column 3, so it is
                ' refreshed only when column 3 was edited.
                If i - myCellValue <> c Then Continue For
                id = GetParameter(grd.Rows(r).Cells(i).Tag, "id:")
                Dim cm As New OleDb.OleDbCommand("SELECT * FROM struct WHERE id=" & CLng(id), myCN)
                Dim rd As OleDb.OleDbDataReader = cm.ExecuteReader
                If rd.HasRows Then
                    rd.Read()
                    ' The stored raw "value:" is formatted again, never the displayed text, so
                    ' masking or earlier formatting is not applied twice.
                    myValue = GetParameter(grd.Rows(r).Cells(i).Tag, "value:")
                    grd.Rows(r).Cells(i).Value = Prg_GetFormattedValue(myValue, t, buf, rd, cm.Connection)
                End If
                rd.Close()
                cm.Dispose()
            End If
        Next
        grd.ResumeLayout()
    End Sub
    ''' <summary>
    ''' The list-layout version of the grid refresh: it scans the rows below r in column c and
    ''' treats type2 as a row offset.
    ''' </summary>
    Private Sub RefreshObjData_AsList(ByVal r As Integer, ByVal c As Integer, ByVal buf As List(Of Byte))
        Dim id As String        'id
        Dim myValue As String   'nuovo valoe
        Dim myCellValue As String
        Dim i As Integer
        Dim t As String

        grd.SuspendLayout()

        t = grd.Rows(r).Cells(c).Tag

        For i = r + 1 To grd.Rows.Count - 1
            myCellValue = GetParameter(grd.Rows(i).Cells(c).Tag, "type:")
            If Val(myCellValue) = 5 Then
                myCellValue = CInt(GetParameter(grd.Rows(i).Cells(c).Tag, "type2:"))
                If myCellValue = 0 Then myCellValue = 1
                ' With a type2 of 0 counted as 1, the cell in the next row down depends on row r.
                ' A row i with type2 3 depends on row i-3.
                If i - myCellValue = r Then
                    id = GetParameter(grd.Rows(i).Cells(c).Tag, "id:")
                    Dim cm As New OleDb.OleDbCommand("SELECT * FROM struct WHERE id=" & CLng(id), myCN)
                    Dim rd As OleDb.OleDbDataReader = cm.ExecuteReader
                    If rd.HasRows Then
                        rd.Read()
                        myValue = GetParameter(grd.Rows(i).Cells(c).Tag, "value:")
                        grd.Rows(i).Cells(c).Value = Prg_GetFormattedValue(myValue, t, buf, rd, cm.Connection)
                    End If
                    rd.Close()
                    cm.Dispose()
                End If
            End If
        Next
        grd.ResumeLayout()
    End Sub
    ''' <summary>
    ''' Opens editing for cell (r, c). It returns quietly for out-of-range indexes and for columns
    ''' or cells painted with header colours, which are locked, type 0 and label cells.
    ''' </summary>
    Private Sub EditData(ByVal r As Integer, ByVal c As Integer)
        Dim myTypeObj As String
        Dim myOldValue As String
        Dim myTbl As String

        If r < 0 Or r >= grd.Rows.Count Then Exit Sub
        If c < 0 Or c >= grd.Columns.Count Then Exit Sub
        If grd.Columns(c).DefaultCellStyle.BackColor = grd.ColumnHeadersDefaultCellStyle.BackColor And grd.Columns(c).DefaultCellStyle.ForeColor = grd.ColumnHeadersDefaultCellStyle.ForeColor Then Exit Sub
        If grd.Rows(r).Cells(c).Style.BackColor = grd.ColumnHeadersDefaultCellStyle.BackColor And grd.Rows(r).Cells(c).Style.ForeColor = grd.ColumnHeadersDefaultCellStyle.ForeColor Then Exit Sub

        ' The target cell is remembered in shared fields before any editor opens, because fPrgEdit
        ' is shown non-modally and the result arrives later.
        EditCellRow = r
        EditCellColumn = c
        myTypeObj = GetParameter(grd.Rows(r).Cells(c).Tag, "type:")
        'MODIFICA VALORE NELLA GRIGLIA   
        Select Case Val(myTypeObj)
            'APERTURA FINESTRA MODIFICA VALORE
            Case 0

            ' Type 2 values are toggled in place without a dialog. Each tbl code has its own pair
            ' of values, and the new value is placed in txtAUX.
            Case 2
                myOldValue = GetParameter(grd.Rows(r).Cells(c).Tag, "value:")
                myTbl = GetParameter(grd.Rows(r).Cells(c).Tag, "tbl:")
                Select Case myTbl
                    Case 1
                        If myOldValue = "8" Then txtAUX.Tag = "4" Else txtAUX.Tag = "8"
                    Case 4
                        If myOldValue = "Low" Then txtAUX.Tag = "High" Else txtAUX.Tag = "Low"
                    Case 5
                        If myOldValue = "OR" Then txtAUX.Tag = "AND" Else txtAUX.Tag = "OR"
                    Case 6
                        If myOldValue = "min" Then txtAUX.Tag = "s" Else txtAUX.Tag = "min"
                    Case 8
                        If myOldValue = "NC" Then txtAUX.Tag = "NO" Else txtAUX.Tag = "NC"
                    Case Else
                        ' For any other tbl, "-" or "0" switches to Chr(164), and every other
                        ' value switches to "-".
                        If myOldValue = "-" Or myOldValue = "0" Then txtAUX.Tag = Chr(164) Else txtAUX.Tag = "-"
                End Select
                ' Clearing Text first makes sure a change event fires even when the new text
                ' equals the current text.
                txtAUX.Text = ""
                txtAUX.Text = txtAUX.Tag
                SomethingToSave = True

            Case Else
                Dim tbl As String = GetParameter(grd.Rows(r).Cells(c).Tag, "tbl:")
                ' A type 1 cell with tbl 14 is a colour. The dialog opens on the stored colour,
                ' and on OK the chosen colour goes to txtAUX as hex. Cancel changes nothing and
                ' leaves SomethingToSave as it was.
                If myTypeObj = 1 And tbl = 14 Then
                    Dim myColor As String = GetParameter(grd.Rows(r).Cells(c).Tag, "value:")
                    CD.Color = GetColor(myColor)
                    If CD.ShowDialog() = DialogResult.OK Then
                        txtAUX.Tag = GetColorAsHex2(CD.Color)
                        txtAUX.Text = txtAUX.Tag
                        SomethingToSave = True
                    End If
                Else
                    Dim sCellObjPos As String = ""
                    Dim d As Integer
                    ' A type 5 cell also passes the Tag of its reference cell to the editor: d
                    ' rows up in list mode, or d columns left in grid mode.
                    If myTypeObj = 5 Then
                        d = Val(GetParameter(grd.Rows(r).Cells(c).Tag, "type2:"))
                        If d = 0 Then d = 1

                        If Val(grd.Tag) = DataExchangeMode.LST Then
                            sCellObjPos = grd.Rows(r - d).Cells(c).Tag
                        Else
                            sCellObjPos = grd.Rows(r).Cells(c - d).Tag
                        End If
                    End If

                    Dim FE As New fPrgEdit
                    FE.myData = grd.Rows(r).Cells(c).Tag
                    FE.myObjData = sCellObjPos
                    FE.myCN = myCN

                    ' Show returns immediately, so the only handle back to this form that fPrgEdit
                    ' gets is txtAUX.
                    FE.txtCaller = txtAUX       'txtAUX = Cell clicked data holder

                    'TITOLO FINESTRA MODIFICA DATO
                    If Val(grd.Tag) = DataExchangeMode.LST Then
                        FE.myTitle = lblPath.Text & trw1.PathSeparator & Trim(grd.Rows(r).Cells(0).Value)
                    Else
                        FE.myTitle = lblPath.Text & trw1.PathSeparator & grd.Columns(c).HeaderText & trw1.PathSeparator & Trim(grd.Rows(r).Cells(0).Value)
                    End If

                    FE.myPrgFile = myPrgFile
                    FE.myBuf = myComm.Prg
                    FE.Show()
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Recomputes the grey state of row r from the id and ix stored in its label cell. Rows whose
    ''' record has a null tblcalc2, or one of 1 or less, keep their colour.
    ''' </summary>
    Private Sub RefreshRow(ByVal r As Integer, ByVal cn As OleDb.OleDbConnection, ByVal buf As List(Of Byte))
        Dim id As Long = Val(GetParameter(grd.Rows(r).Cells(0).Tag, "id:"))
        Dim ix As Integer = Val(GetParameter(grd.Rows(r).Cells(0).Tag, "ix:"))
        Dim sSQL As String = "SELECT * FROM struct WHERE id=" & id.ToString
        Dim tmpCm As New OleDb.OleDbCommand(sSQL, cn)
        Dim tmpRd As OleDb.OleDbDataReader = tmpCm.ExecuteReader
        If tmpRd.HasRows Then
            tmpRd.Read()
            If Not IsDBNull(tmpRd.Item("tblcalc2")) Then
                If tmpRd.Item("tblcalc2") > 1 Then
                    If CheckCalcValue(ix, tmpRd.Item("tblcalc2"), cn, buf) Then
                        grd.Rows(r).DefaultCellStyle.ForeColor = SystemColors.GrayText
                    Else
                        ' The row takes the grid's text colour again.
                        grd.Rows(r).DefaultCellStyle.ForeColor = Color.Empty
                    End If
                End If
            End If
        End If
        tmpRd.Close()
        tmpCm.Dispose()
    End Sub

End Class
