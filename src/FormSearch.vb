' Pop-up lookup form that shows a copy of a caller's DataTable, narrows it as the user types, and
' reports the chosen row through aaItemSelected. A caller must run A_LoadInfo before the form
' loads, because the Load handler and formatgrid read the copy, captions, widths, formats and
' search columns it stores. Each filter is a DataColumn expression that SetStringSearch builds
' into strSQL and that is applied to dtItem.DefaultView. GetStrFind builds a separate exact-match
' expression that is used only to pick the row to highlight. aaFormClose is raised only when the
' form is closed with Escape.
Imports C1.Win.C1FlexGrid
Public Class FormSearch

    Private obj As sys_ConData.sys_ConData

    ''' <summary>
    ''' dtItem's DefaultView carries the active filter, and dtView is a snapshot of the rows that
    ''' filter lets through.
    ''' </summary>
    Private dtItem, dtView As DataTable
    ''' <summary>
    ''' A detached row made with dtItem's schema, filled from the chosen row and passed to
    ''' aaItemSelected; it is never added to dtItem.
    ''' </summary>
    Private drItem As DataRow
    ''' <summary>
    ''' Pipe-separated, with one entry per data column in column order, and the widths must parse as
    ''' integers.
    ''' </summary>
    Private strColCaption As String
    Private strColWidth As String
    Private strTitle As String

    ''''''EVEN
    'Item Chọn 1 item
    Public Event aaItemSelected(ByVal dr As DataRow, ByVal Multi As Boolean)
    'item hủy chọn 1 item
    Public Event aaItemUnSelected(ByVal dr As DataRow, ByVal Multi As Boolean)
    Public Event aaFormClose()
    Private ItemChoose As ArrayList

    Private strFilter As String
    ''' <summary>
    ''' strSQL is the filter being built; strLastSQL keeps the last one built so it can be restored.
    ''' </summary>
    Private strSQL, strLastSQL As String
    Private strFindCol As String

    Private strFormatDate As String
    Private strFormatNumber As String
    ''' <summary>
    ''' Set to 1 only by Escape, which is what lets FormClosing raise aaFormClose.
    ''' </summary>
    Private flagFormClose As Integer = 0
    Sub New()
        InitializeComponent()
        dtItem = New DataTable()
        strColCaption = ""
        strColWidth = ""
        strTitle = ""
        ItemChoose = New ArrayList
        strFilter = ""
        strSQL = ""
        strLastSQL = ""
        strFindCol = ""
        strFormatDate = "dd/MM/yyyy"
        strFormatNumber = "#,##0.##"
        flagFormClose = 0
    End Sub
    Public Sub A_LoadInfo(ByVal dt As DataTable, ByVal strColCaption_ As String, ByVal strColWidth_ As String, _
                                ByVal strTitle_ As String, ByVal strFilter_ As String, _
                                    ByVal strFindCol_ As String, Optional ByVal FormatDate As String = "dd/MM/yyyy", Optional ByVal FormatNumber As String = "#,##0.##")
        Try

            g.SelectionMode = SelectionModeEnum.Row

            ' Filtering happens on the copy's DefaultView, so the view of the caller's table is
            ' left unchanged.
            dtItem = dt.Copy

            g.Redraw = False
            g.DataSource = dtItem
            g.Redraw = True

            strColCaption = strColCaption_
            strColWidth = strColWidth_
            strTitle = strTitle_
            strFilter = strFilter_
            strFindCol = strFindCol_
            ' Builds the empty-text LIKE filter so strLastSQL has a base before the first keystroke.
            SetStringSearch("", strFindCol, 0)
            strFormatDate = FormatDate
            strFormatNumber = FormatNumber

            ' The preset text is what FormSearch_Load tries as an exact match.
            txtSearch.aaText = strFilter
            txtSearch.Focus()
        Catch ex As Exception
        End Try

    End Sub
    'Type=0 lọc ra theo like, Type=1 loc ra theo luc chick vao filter

    Dim ArrColSearch() As String
    Dim ArrChuoiTimKiem() As String
    Dim vitri As Integer
    ''' <summary>
    ''' For Type 0 with columns "Code,Name" and text "ab*cd", strSQL becomes "(Code like '%ab%' and
    ''' Code like '%cd%' ) or (Name like '%ab%' and Name like '%cd%' )". Empty text gives "(Code
    ''' like '%%' ) or ...", which lets through every row whose value is not null.
    ''' </summary>
    Private Sub SetStringSearch(ByVal txtSearchText As String, ByVal strfindcol As String, ByVal Type As Integer)

        Try
            If (strfindcol.Trim.Length = 0) Then
                Exit Sub
            End If
            ' Commas and pipes both separate column names.
            strfindcol = strfindcol.Replace(",", "|")
            ArrColSearch = strfindcol.Split("|"c)
            Dim strtxtSearchText As String = txtSearchText
            ' "%" and "*" both split the text into fragments, and each fragment must appear in the
            ' column. A doubled quote keeps a typed apostrophe inside the expression's string
            ' literal.
            strtxtSearchText = strtxtSearchText.Replace("%", "*")
            strtxtSearchText = strtxtSearchText.Replace("'", "''")
            ArrChuoiTimKiem = strtxtSearchText.Split("*"c)
            strSQL = ""
            Dim I, J As Integer
            If Type = 0 Then
                For I = 0 To ArrColSearch.Length - 1
                    strSQL += "(" & ArrColSearch(I) & " like "
                    For J = 0 To ArrChuoiTimKiem.Length - 1
                        ' "[" opens a character set in a LIKE pattern; "[[]" matches it as typed.
                        strSQL += "'%" & ArrChuoiTimKiem(J).Replace("[", "[[]") & "%' and " & ArrColSearch(I) & " like "
                    Next
                    ' Removes the trailing " and <col> like " except its leading space: " and "
                    ' plus " like " is 11 characters, so cutting 10 plus the column name's length
                    ' leaves one space before ")".
                    strSQL = strSQL.Substring(0, strSQL.Length - (10 + ArrColSearch(I).Length))
                    strSQL += ") or "
                Next
                ' Drops the last " or ".
                strSQL = strSQL.Substring(0, strSQL.Length - 4)
            ElseIf Type = 1 Then
                For I = 0 To ArrColSearch.Length - 1
                    ' Type 1 compares the whole escaped text for equality against each column, for
                    ' example "Code = 'x' or Name = 'x' ".
                    strSQL += ArrColSearch(I) & " = '" & strtxtSearchText & "' or "
                Next
                strSQL = strSQL.Substring(0, strSQL.Length - 3)
            End If
            strLastSQL = strSQL
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Builds the same exact-match expression as Type 1 but only returns it, leaving strSQL and
    ''' strLastSQL untouched. It still overwrites the shared ArrColSearch and ArrChuoiTimKiem
    ''' fields.
    ''' </summary>
    Private Function GetStrFind(ByVal txtSearchText As String, ByVal strfindcol As String) As String
        Dim StrFind As String
        Try
            If (strfindcol.Trim.Length = 0) Then
                Return ""
            End If
            strfindcol = strfindcol.Replace(",", "|")
            ArrColSearch = strfindcol.Split("|"c)
            Dim strtxtSearchText As String = txtSearchText
            strtxtSearchText = strtxtSearchText.Replace("%", "*")
            strtxtSearchText = strtxtSearchText.Replace("'", "''")
            ArrChuoiTimKiem = strtxtSearchText.Split("*"c)
            StrFind = ""
            Dim I As Integer
            For I = 0 To ArrColSearch.Length - 1
                StrFind += ArrColSearch(I) & " = '" & strtxtSearchText & "' or "
            Next
            StrFind = StrFind.Substring(0, StrFind.Length - 3)
            Return StrFind
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Private Sub FormSearch_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If (flagFormClose = 1) Then
            RaiseEvent aaFormClose()
        End If
    End Sub


    ''' <summary>
    ''' Formats the grid, then tries the preset text as an exact match. A single match is selected
    ''' at once. With several matches, the view holds only those rows. With none, it falls back to
    ''' the LIKE search on the same text. An exception from formatgrid, for example from an empty or
    ''' non-numeric width string, is shown in a message box, and the search step is skipped.
    ''' </summary>
    Private Sub FormSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            formatgrid()
            If (txtSearch.aaText = "") Then
                Exit Sub
            End If
            SetStringSearch(txtSearch.aaText, strFindCol, 1)

            If (g.DataSource IsNot Nothing) Then
                g.Redraw = False
                dtItem.DefaultView.RowFilter = strSQL
                g.Redraw = True
                'tim xem tu khoa co nam duoc trong ket qua loc ra ko                
                Dim dr As DataRow()
                ' Select uses the same expression to count the matches, independent of the view.
                dr = dtItem.Select(strSQL)
                If (dr.Length > 0) Then
                    ' The view now holds only the exact matches, so the first one is the first
                    ' data row below the fixed rows.
                    vitri = g.Rows.Fixed
                    If (vitri < 0) Then vitri = 0
                    If (vitri = g.Rows.Count) Then vitri = g.Rows.Count - 1
                    If (g.Rows.Count > vitri) Then
                        Try
                            g.Row = vitri
                            g.TopRow = g.Row
                        Catch ex As Exception
                            If g.Rows.Count > g.Rows.Fixed Then
                                g.TopRow = g.Rows.Fixed + 1
                            Else
                                g.TopRow = g.Rows.Fixed
                            End If
                        End Try
                    End If

                    If (dr.Length = 1) Then
                        drItem = dtItem.NewRow
                        ' Values are copied by position into columns named by the grid, so this
                        ' relies on the grid columns following dtItem's column order.
                        For I As Integer = 0 To dr(0).ItemArray.Length - 1
                            drItem(g.Cols(I + g.Cols.Fixed).Name) = dr(0).ItemArray(I)
                        Next
                        RaiseEvent aaItemSelected(drItem, chkMulti.Checked)
                        ' The close here leaves flagFormClose at 0, so aaFormClose is not raised.
                        If Not chkMulti.Checked Then Me.Close()
                    End If
                Else
                    ' The empty-text call resets strLastSQL. The text-changed handler then
                    ' rebuilds and applies the LIKE filter for the preset text, and that is the
                    ' strSQL reapplied here.
                    SetStringSearch("", strFindCol, 0)
                    txtSearch_aaTextChanged(Nothing, Nothing)
                    g.Redraw = False
                    dtItem.DefaultView.RowFilter = strSQL
                    g.Redraw = True
                    formatgrid()
                End If

            End If
        Catch ex As Exception
            MessageBox.Show("ErrorFormLoad:" & ex.Message, "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Sets the title and sizes the form from the sum of the widths. It applies captions, widths
    ''' and number or date formats to each data column.
    ''' </summary>
    Private Sub formatgrid()
        Dim totalWidth As Integer
        Dim Arrcap(), arrWidth() As String
        Dim I As Integer
        Try
            If (strTitle.Length > 0) Then
                Me.Text = strTitle
            End If
            arrWidth = strColWidth.Split("|"c)
            totalWidth = 0
            For I = 0 To arrWidth.Length - 1
                totalWidth += CInt(arrWidth(I))
            Next
            ' For widths "80|200|250" the total is 530, which is above 470, so the form becomes
            ' 630 wide.
            If (totalWidth > 470) Then
                Me.Width = totalWidth + 100
            End If
            Me.StartPosition = FormStartPosition.CenterScreen
            g.AllowEditing = False
            g.AllowSorting = AllowSortingEnum.None
            If (strColCaption.Trim.Length > 0) Then
                Arrcap = strColCaption.Split("|"c)
                g.Cols(0).Width = 40
                ' Captions and widths exist only for the columns after the fixed ones, hence the
                ' index offset by g.Cols.Fixed.
                For I = g.Cols.Fixed To g.Cols.Count - 1
                    ' The captions and widths start at the first data column. There must be at
                    ' least as many captions and widths as data columns, or the index error is
                    ' rethrown.
                    If (Arrcap(I - g.Cols.Fixed).Length > 0) Then
                        g.Cols(I).Caption = Arrcap(I - g.Cols.Fixed)
                        g.Cols(I).Width = CInt(arrWidth(I - g.Cols.Fixed))
                    End If
                    If g.Cols(I).DataType Is GetType(Double) Or g.Cols(I).DataType Is GetType(Integer) Or g.Cols(I).DataType Is GetType(Decimal) Then
                        g.Cols(I).Format = strFormatNumber
                    ElseIf g.Cols(I).DataType Is GetType(Date) Or g.Cols(I).DataType Is GetType(DateTime) Then
                        g.Cols(I).Format = strFormatDate
                    End If
                Next
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Copies the current row's values by column name into a new detached row. With multi-select
    ''' off, the form then closes without raising aaFormClose.
    ''' </summary>
    Private Sub g_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles g.DoubleClick
        If (g.Rows.Count <= g.Rows.Fixed) Then Exit Sub
        drItem = dtItem.NewRow
        Dim i As Integer
        For i = g.Cols.Fixed To g.Cols.Count - 1
            drItem(g.Cols(i).Name) = g(g.Row, g.Cols(i).Name)
        Next
        RaiseEvent aaItemSelected(drItem, chkMulti.Checked)
        If Not chkMulti.Checked Then
            flagFormClose = 0
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Keeps focus in the search box while moving through the data rows. With 1 fixed row and 5
    ''' rows in total, Down on row 4 wraps to row 1 and Up on row 1 wraps to row 4. Enter selects
    ''' the current row.
    ''' </summary>
    Private Sub txtSearch_aaKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.aaKeyDown
        If (e.KeyCode = Keys.Down) Then
            If (g.Rows.Count <= g.Rows.Fixed) Then Exit Sub
            If g.Row < g.Rows.Count - 1 Then
                g.Row += 1
            ElseIf g.Row = g.Rows.Count - 1 Then
                g.Row = g.Rows.Fixed
            End If
        ElseIf (e.KeyCode = Keys.Up) Then
            If (g.Rows.Count <= g.Rows.Fixed) Then Exit Sub
            If g.Row > g.Rows.Fixed Then
                g.Row -= 1
            ElseIf g.Row = g.Rows.Fixed Then
                g.Row = g.Rows.Count - 1
            End If
        ElseIf (e.KeyCode = Keys.Enter) Then
            If (g.Rows.Count <= g.Rows.Fixed) Then Exit Sub
            g_DoubleClick(Nothing, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Reapplies the LIKE filter for the current text. If one visible row equals the text exactly,
    ''' it highlights that row; otherwise it highlights the first data row.
    ''' </summary>
    Private Sub txtSearch_aaTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch.aaTextChanged
        Try
            ' strSQL is Nothing until the constructor assigns it, so a text change raised before
            ' then is ignored.
            If (strSQL Is Nothing) Then
                Exit Sub
            End If
            ' strLastSQL holds the last filter that was built. If strFindCol is empty,
            ' SetStringSearch exits early and this filter is what gets reapplied.
            strSQL = strLastSQL
            If dtItem IsNot Nothing Then
                SetStringSearch(txtSearch.aaText, strFindCol, 0)
            End If
            If (g.DataSource IsNot Nothing) Then
                g.Redraw = False
                dtItem.DefaultView.RowFilter = strSQL
                g.Redraw = True
                ' ToTable keeps the view's order, so a row's index in dtView is its position among
                ' the visible data rows.
                dtView = dtItem.DefaultView.ToTable
                Dim dr As DataRow()
                dr = dtView.Select(GetStrFind(txtSearch.aaText, strFindCol))

                If (dr.Length > 0 And dr.Length = 1) Then
                    ' With 3 visible rows, an exact match second in order and 1 fixed row, vitri
                    ' is 1 and the highlighted row is 2.
                    vitri = dtView.Rows.IndexOf(dr(0))
                    If (vitri < 0) Then vitri = 0
                    If (vitri = dtView.Rows.Count) Then vitri = dtView.Rows.Count - 1
                    If (g.Rows.Count > vitri) Then
                        Try
                            g.Row = vitri + g.Rows.Fixed
                            g.TopRow = g.Row
                        Catch ex As Exception
                            If g.Rows.Count > g.Rows.Fixed Then
                                g.TopRow = g.Rows.Fixed + 1
                            Else
                                g.TopRow = g.Rows.Fixed
                            End If
                        End Try
                    End If
                Else
                    vitri = g.Rows.Fixed
                    If (g.Rows.Count > vitri) Then
                        Try 'vitri là dòng dữ liệu đầu tiên, ngay sau những dòng cố định
                            g.Row = vitri
                            g.TopRow = g.Row
                        Catch ex As Exception
                            If g.Rows.Count > g.Rows.Fixed Then
                                g.TopRow = g.Rows.Fixed + 1
                            Else
                                g.TopRow = g.Rows.Fixed
                            End If
                        End Try
                    End If
                End If
            End If
        Catch ex As Exception
            ' Errors are rethrown with a prefix naming this handler.
            Throw New Exception("Eror: aaTextChange:" & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Escape marks the close as a cancel so FormClosing raises aaFormClose, and Ctrl+M toggles
    ''' multi-select.
    ''' </summary>
    Private Sub FormSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If (e.KeyCode = Keys.Escape) Then
            flagFormClose = 1
            Me.Close()
        End If
        If (e.Control And e.KeyCode = Keys.M) Then
            chkMulti.Checked = Not chkMulti.Checked
        End If
    End Sub

    Private Sub g_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles g.Click

    End Sub

    ''' <summary>
    ''' Focus goes back to the search box so typing keeps filtering and the arrow keys and Enter
    ''' stay handled there.
    ''' </summary>
    Private Sub chkMulti_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMulti.CheckedChanged
        txtSearch.Focus()
    End Sub

    ''' <summary>
    ''' Any key pressed in the grid moves focus back to the search box.
    ''' </summary>
    Private Sub g_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles g.KeyDown
        txtSearch.Focus()
    End Sub
End Class
