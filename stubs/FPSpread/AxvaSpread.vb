' Stand-in for the FarPoint Spread ActiveX grid (AxFPSpread.AxvaSpread, FPSpread constants) that
' the forms were drawn with: there is no COM here. It is a real grid: a DataGridView showing a
' sheet of MaxCols x MaxRows cells, addressed 1-based (column, row) as the forms do, that the user
' types into. The binary ActiveX state is gone; the sheet size and the cells the code depends on
' come from the form's .resx text entry "<grid name>.Layout", one instruction a line:
'   size <cols> <rows>
'   check <cols> <rows>               check cells (Value "1" / "0", ButtonClicked)
'   list <cols> <rows> <a|b|c>        list cells (Value is the index, Text the item)
'   text <cols> <rows> <a|b|c>        fixed, locked text, given in order across the range
'   date <cols> <rows>                date cells (typed and shown as YYYY/MM/DD, Value gives MMDDYYYY digits)
'   number <cols> <rows>              number cells (digits only, as the Spread's integer cells)
' where <cols> and <rows> are numbers, ranges (4-7) or lists of both (5,11,15).
' Printing goes through System.Drawing.Printing to the default printer.
Imports System.ComponentModel
Imports System.Drawing.Printing

Namespace FPSpread
    Public Enum PrintOrientationConstants
        PrintOrientationDefault = 0
        PrintOrientationPortrait = 1
        PrintOrientationLandscape = 2
    End Enum
End Namespace

Namespace AxFPSpread
    ''' <summary>
    ''' These event argument classes carry no fields in this stub. The Spread control's generated
    ''' wrappers pass the event's parameters, such as the cell's column and row.
    ''' </summary>
    Public Class _DSpreadEvents_ClickEvent
        Inherits EventArgs
    End Class
    Public Class _DSpreadEvents_EditChangeEvent
        Inherits EventArgs
    End Class
    Public Class _DSpreadEvents_AdvanceEvent
        Inherits EventArgs
    End Class
    Public Class _DSpreadEvents_ButtonClickedEvent
        Inherits EventArgs
    End Class
    Public Class _DSpreadEvents_ChangeEvent
        Inherits EventArgs
    End Class

    Public Class AxvaSpread
        Inherits UserControl
        Implements ISupportInitialize

        Private Enum CellKind
            Text
            Check
            List
            [Date]
            Number
        End Enum

        Friend ReadOnly Sheet As New DataGridView
        Private values(,) As String
        Private kinds(,) As CellKind
        Private items(,) As List(Of String)
        Private locked(,) As Boolean
        Private cols As Integer
        Private rows As Integer
        Private loaded As Boolean
        Private painting As Boolean
        Private printRow As Integer

        Public Event ClickEvent As EventHandler(Of _DSpreadEvents_ClickEvent)
        Public Event EditChange As EventHandler(Of _DSpreadEvents_EditChangeEvent)
        Public Event Advance As EventHandler(Of _DSpreadEvents_AdvanceEvent)
        Public Event ButtonClicked As EventHandler(Of _DSpreadEvents_ButtonClickedEvent)
        Public Event Change As EventHandler(Of _DSpreadEvents_ChangeEvent)

        Public Property Col As Integer = 1
        Public Property Row As Integer = 1
        Public Property PrintHeader As String = ""
        Public Property PrintMarginTop As Integer
        Public Property PrintMarginLeft As Integer
        Public Property PrintOrientation As FPSpread.PrintOrientationConstants
        ''' <summary>The ActiveX state; accepted and unused (the layout comes from the .resx).</summary>
        Public Property OcxState As AxHost.State

        Public Sub New()
            With Sheet
                .Dock = DockStyle.Fill
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .MultiSelect = False
                .RowHeadersWidth = 44
            End With
            Controls.Add(Sheet)
            AddHandler Sheet.CellClick, Sub(s, e) If e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 Then CellClicked(e.ColumnIndex + 1, e.RowIndex + 1)
            AddHandler Sheet.CellValueChanged, AddressOf SheetValueChanged
            AddHandler Sheet.EditingControlShowing, AddressOf SheetEditing
            AddHandler Sheet.KeyDown, AddressOf SheetKeyDown
            AddHandler Sheet.CellPainting, AddressOf SheetCellPainting
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            EnsureLayout()
        End Sub

#Region "Layout"
        Private Sub EnsureLayout()
            If loaded Then Return
            Dim layout As String = Nothing
            Dim form As Form = FindForm()
            If form IsNot Nothing Then
                loaded = True
                Try
                    layout = New ComponentResourceManager(form.GetType()).GetString(Name & ".Layout")
                Catch ex As Exception
                    layout = Nothing
                End Try
            End If
            Dim lines As String() = If(layout, "size 20 50").Split({ControlChars.Lf, ControlChars.Cr, ";"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim size As String() = Array.Find(lines, Function(l) l.Trim.StartsWith("size ")).Trim.Split(" "c)
            Resize(CInt(size(1)), CInt(size(2)))
            For Each line As String In lines
                Dim parts As String() = line.Trim.Split(New Char() {" "c}, 4)
                If parts(0) = "size" Then Continue For
                Dim names As String() = If(parts.Length > 3, parts(3).Split("|"c), New String() {})
                Dim n As Integer = 0
                For Each r As Integer In Numbers(parts(2))
                    For Each c As Integer In Numbers(parts(1))
                        If Not InSheet(c, r) Then Continue For
                        Select Case parts(0)
                            Case "check" : kinds(c, r) = CellKind.Check
                            Case "date" : kinds(c, r) = CellKind.Date
                            Case "number" : kinds(c, r) = CellKind.Number
                            Case "list" : kinds(c, r) = CellKind.List : items(c, r) = New List(Of String)(names)
                            Case "text"
                                If n < names.Length Then values(c, r) = names(n)
                                locked(c, r) = True
                                n += 1
                        End Select
                        ShowCell(c, r, True)
                    Next
                Next
            Next
        End Sub

        Private Shared Iterator Function Numbers(spec As String) As IEnumerable(Of Integer)
            For Each part As String In spec.Split(","c)
                Dim ends As String() = part.Split("-"c)
                For i As Integer = CInt(ends(0)) To CInt(ends(ends.Length - 1))
                    Yield i
                Next
            Next
        End Function

        Private Overloads Sub Resize(newCols As Integer, newRows As Integer)
            Dim oldValues = values, oldKinds = kinds, oldItems = items, oldLocked = locked
            Dim oldCols As Integer = cols, oldRows As Integer = rows
            cols = newCols
            rows = newRows
            ReDim values(cols, rows), kinds(cols, rows), items(cols, rows), locked(cols, rows)
            For c As Integer = 1 To Math.Min(cols, oldCols)
                For r As Integer = 1 To Math.Min(rows, oldRows)
                    values(c, r) = oldValues(c, r) : kinds(c, r) = oldKinds(c, r)
                    items(c, r) = oldItems(c, r) : locked(c, r) = oldLocked(c, r)
                Next
            Next
            painting = True
            Sheet.ColumnCount = cols
            Sheet.RowCount = rows
            For c As Integer = 0 To cols - 1
                Sheet.Columns(c).HeaderText = ColumnLetters(c + 1)
                Sheet.Columns(c).Width = 64
                Sheet.Columns(c).SortMode = DataGridViewColumnSortMode.NotSortable
            Next
            For r As Integer = oldRows To rows - 1
                Sheet.Rows(r).HeaderCell.Value = (r + 1).ToString
            Next
            painting = False
        End Sub

        Private Shared Function ColumnLetters(c As Integer) As String
            Dim s As String = ""
            While c > 0
                s = ChrW(AscW("A"c) + (c - 1) Mod 26) & s
                c = (c - 1) \ 26
            End While
            Return s
        End Function

        Private Function InSheet(c As Integer, r As Integer) As Boolean
            Return c >= 1 AndAlso r >= 1 AndAlso c <= cols AndAlso r <= rows
        End Function

        ''' <summary>Shows the stored value in the grid cell, making the cell of its kind first when asked.</summary>
        Private Sub ShowCell(c As Integer, r As Integer, Optional makeCell As Boolean = False)
            painting = True
            If makeCell Then
                Select Case kinds(c, r)
                    Case CellKind.Check
                        Replace(c, r, New DataGridViewCheckBoxCell())
                    Case CellKind.List
                        Dim combo As New DataGridViewComboBoxCell()
                        combo.Items.AddRange(items(c, r).ToArray())
                        Replace(c, r, combo)
                End Select
                Sheet.Rows(r - 1).Cells(c - 1).ReadOnly = locked(c, r) OrElse Not Typed(c, r)
                If kinds(c, r) = CellKind.Number Then CType(Sheet.Rows(r - 1).Cells(c - 1), DataGridViewTextBoxCell).MaxInputLength = 9
            End If
            Dim cell As DataGridViewCell = Sheet.Rows(r - 1).Cells(c - 1)
            Select Case kinds(c, r)
                Case CellKind.Check : cell.Value = (values(c, r) = "1")
                Case CellKind.List : cell.Value = If(values(c, r) = "" OrElse values(c, r) Is Nothing, Nothing, items(c, r)(CInt(values(c, r))))
                Case Else : cell.Value = values(c, r)
            End Select
            painting = False
        End Sub
        ''' <summary>Whether the user types into the cell (text, number and date cells).</summary>
        Private Function Typed(c As Integer, r As Integer) As Boolean
            Return kinds(c, r) <> CellKind.Check AndAlso kinds(c, r) <> CellKind.List
        End Function

        ''' <summary>Puts a cell of another kind in place (assigning Cells(i) inserts on Mono).</summary>
        Private Sub Replace(c As Integer, r As Integer, cell As DataGridViewCell)
            Sheet.Rows(r - 1).Cells.RemoveAt(c - 1)
            Sheet.Rows(r - 1).Cells.Insert(c - 1, cell)
        End Sub
#End Region

#Region "Cells"
        Private Function CellValue(c As Integer, r As Integer) As String
            EnsureLayout()
            If Not InSheet(c, r) Then Return ""
            If Sheet.IsCurrentCellInEditMode AndAlso Sheet.CurrentCell.ColumnIndex = c - 1 AndAlso Sheet.CurrentCell.RowIndex = r - 1 Then
                Sheet.CommitEdit(DataGridViewDataErrorContexts.Commit)
                If Typed(c, r) AndAlso Sheet.EditingControl IsNot Nothing Then values(c, r) = Sheet.EditingControl.Text
            End If
            Return If(values(c, r), "")
        End Function

        ''' <summary>
        ''' This stub makes Value read-only. In the Spread control, Value can also be set for the
        ''' active cell.
        ''' </summary>
        Public ReadOnly Property Value As String
            Get
                Dim v As String = CellValue(Col, Row)
                Dim d As Date
                If InSheet(Col, Row) AndAlso kinds(Col, Row) = CellKind.Date AndAlso
                    Date.TryParseExact(v, "yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) Then
                    Return d.ToString("MMddyyyy")
                End If
                Return v
            End Get
        End Property

        Public Shadows ReadOnly Property Text As String
            Get
                Return CellText(Col, Row)
            End Get
        End Property

        Private Function CellText(c As Integer, r As Integer) As String
            Dim v As String = CellValue(c, r)
            If v <> "" AndAlso kinds(c, r) = CellKind.List Then Return items(c, r)(CInt(v))
            Return v
        End Function

        Public Sub SetText(col As Integer, row As Integer, value As Object)
            EnsureLayout()
            If Not InSheet(col, row) Then Return
            Dim s As String = If(value Is Nothing OrElse IsDBNull(value), "", value.ToString)
            If kinds(col, row) = CellKind.List AndAlso s <> "" Then
                Dim i As Integer = items(col, row).IndexOf(s)
                If i < 0 AndAlso Not Integer.TryParse(s, i) Then i = -1
                s = If(i >= 0 AndAlso i < items(col, row).Count, i.ToString, "")
            End If
            values(col, row) = s
            ShowCell(col, row)
        End Sub

        ''' <summary>Gives the cell's text, or Nothing for an empty cell (an empty variant).</summary>
        Public Function GetText(col As Integer, row As Integer, ByRef value As Object) As Boolean
            Dim s As String = CellValue(col, row)
            value = If(s = "", Nothing, s)
            Return s <> ""
        End Function

        Public Sub ClearRange(col As Integer, row As Integer, col2 As Integer, row2 As Integer, dataOnly As Boolean)
            EnsureLayout()
            For c As Integer = Math.Max(col, 1) To Math.Min(col2, cols)
                For r As Integer = Math.Max(row, 1) To Math.Min(row2, rows)
                    If locked(c, r) AndAlso kinds(c, r) = CellKind.Text AndAlso dataOnly Then Continue For
                    values(c, r) = ""
                    ShowCell(c, r)
                Next
            Next
        End Sub

        Public Property Lock As Boolean
            Get
                EnsureLayout()
                Return InSheet(Col, Row) AndAlso locked(Col, Row)
            End Get
            Set(v As Boolean)
                EnsureLayout()
                If Not InSheet(Col, Row) Then Return
                locked(Col, Row) = v
                Sheet.Rows(Row - 1).Cells(Col - 1).ReadOnly = v OrElse Not Typed(Col, Row)
            End Set
        End Property

        Public Shadows Property BackColor As Color
            Get
                EnsureLayout()
                If Not InSheet(Col, Row) Then Return Color.Empty
                Return Sheet.Rows(Row - 1).Cells(Col - 1).Style.BackColor
            End Get
            Set(v As Color)
                EnsureLayout()
                If Not InSheet(Col, Row) Then Return
                Sheet.Rows(Row - 1).Cells(Col - 1).Style.BackColor = v
                Sheet.InvalidateCell(Col - 1, Row - 1)
            End Set
        End Property

        Public ReadOnly Property ActiveCol As Integer
            Get
                Return If(Sheet.CurrentCell Is Nothing, 1, Sheet.CurrentCell.ColumnIndex + 1)
            End Get
        End Property

        Public ReadOnly Property ActiveRow As Integer
            Get
                Return If(Sheet.CurrentCell Is Nothing, 1, Sheet.CurrentCell.RowIndex + 1)
            End Get
        End Property

        Public Property MaxRows As Integer
            Get
                EnsureLayout()
                Return rows
            End Get
            Set(v As Integer)
                EnsureLayout()
                Resize(cols, Math.Max(v, 0))
            End Set
        End Property

        Public Function get_RowHeight(row As Integer) As Double
            EnsureLayout()
            Return If(row >= 1 AndAlso row <= rows, Sheet.Rows(row - 1).Height, 0)
        End Function

        Public Sub set_RowHeight(row As Integer, height As Double)
            EnsureLayout()
            If row >= 1 AndAlso row <= rows Then Sheet.Rows(row - 1).Height = CInt(height)
        End Sub
#End Region

#Region "User input"
        Private Sub CellClicked(c As Integer, r As Integer)
            Sheet.CurrentCell = Sheet.Rows(r - 1).Cells(c - 1)
            Sheet.Focus()
            RaiseEvent ClickEvent(Me, New _DSpreadEvents_ClickEvent())
            If kinds(c, r) = CellKind.Check AndAlso Not locked(c, r) Then
                values(c, r) = If(values(c, r) = "1", "0", "1")
                ShowCell(c, r)
                RaiseEvent ButtonClicked(Me, New _DSpreadEvents_ButtonClickedEvent())
            ElseIf kinds(c, r) = CellKind.List AndAlso Not locked(c, r) Then
                ' List cells are read-only in the sheet (its own list editing fails on Mono): a
                ' menu of the items drops down under the cell instead.
                Dim menu As New ContextMenuStrip()
                For i As Integer = 0 To items(c, r).Count - 1
                    Dim index As Integer = i
                    menu.Items.Add(items(c, r)(i), Nothing, Sub() Pick(c, r, index))
                Next
                Dim box As Rectangle = Sheet.GetCellDisplayRectangle(c - 1, r - 1, False)
                menu.Show(Sheet, box.Left, box.Bottom)
            End If
        End Sub

        Private Sub Pick(c As Integer, r As Integer, index As Integer)
            SetText(c, r, index)
            RaiseEvent EditChange(Me, New _DSpreadEvents_EditChangeEvent())
            RaiseEvent Change(Me, New _DSpreadEvents_ChangeEvent())
        End Sub

        Private Sub SheetValueChanged(sender As Object, e As DataGridViewCellEventArgs)
            If painting OrElse e.ColumnIndex < 0 OrElse e.RowIndex < 0 Then Return
            Dim c As Integer = e.ColumnIndex + 1, r As Integer = e.RowIndex + 1
            Dim v As Object = Sheet.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
            If Not Typed(c, r) Then Return
            values(c, r) = If(v Is Nothing, "", v.ToString)
            RaiseEvent Change(Me, New _DSpreadEvents_ChangeEvent())
        End Sub

        Private Sub SheetEditing(sender As Object, e As DataGridViewEditingControlShowingEventArgs)
            If e.Control Is Nothing Then Return
            RemoveHandler e.Control.TextChanged, AddressOf EditorTextChanged
            AddHandler e.Control.TextChanged, AddressOf EditorTextChanged
            RemoveHandler e.Control.KeyPress, AddressOf EditorKeyPress
            AddHandler e.Control.KeyPress, AddressOf EditorKeyPress
        End Sub

        ''' <summary>Number cells take digits only, date cells digits and "/".</summary>
        Private Sub EditorKeyPress(sender As Object, e As KeyPressEventArgs)
            Dim kind As CellKind = kinds(ActiveCol, ActiveRow)
            If Char.IsControl(e.KeyChar) OrElse (e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c) Then Return
            e.Handled = kind = CellKind.Number OrElse (kind = CellKind.Date AndAlso e.KeyChar <> "/"c)
        End Sub

        Private Sub EditorTextChanged(sender As Object, e As EventArgs)
            If painting OrElse Not Sheet.IsCurrentCellInEditMode Then Return
            ' A pasted text keeps only its digits in a number cell, as typing does.
            Dim box As Control = CType(sender, Control)
            Dim digits As New String(box.Text.Where(Function(ch) ch >= "0"c AndAlso ch <= "9"c).ToArray())
            If kinds(ActiveCol, ActiveRow) = CellKind.Number AndAlso digits <> box.Text Then
                box.Text = digits
                Return
            End If
            RaiseEvent EditChange(Me, New _DSpreadEvents_EditChangeEvent())
        End Sub

        Private Sub SheetKeyDown(sender As Object, e As KeyEventArgs)
            ' A letter in a list cell picks the first item that starts with it.
            If Sheet.CurrentCell IsNot Nothing AndAlso kinds(ActiveCol, ActiveRow) = CellKind.List AndAlso e.KeyCode >= Keys.A AndAlso e.KeyCode <= Keys.Z Then
                Dim i As Integer = items(ActiveCol, ActiveRow).FindIndex(Function(item) item.StartsWith(ChrW(e.KeyCode), StringComparison.OrdinalIgnoreCase))
                If i >= 0 AndAlso Not locked(ActiveCol, ActiveRow) Then Pick(ActiveCol, ActiveRow, i)
                e.Handled = True
                e.SuppressKeyPress = True
            End If
            If (e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Tab) AndAlso (ActiveCol = cols OrElse ActiveRow = rows) Then
                RaiseEvent Advance(Me, New _DSpreadEvents_AdvanceEvent())
            End If
        End Sub

        ''' <summary>Draws a text with "&" as it is (Mono's grid draws it as a mnemonic).</summary>
        Private Sub SheetCellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs)
            Dim s As String = TryCast(e.FormattedValue, String)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse s Is Nothing OrElse Not s.Contains("&") Then Return
            e.Paint(e.ClipBounds, e.PaintParts And Not DataGridViewPaintParts.ContentForeground)
            Dim selected As Boolean = (e.State And DataGridViewElementStates.Selected) <> 0
            TextRenderer.DrawText(e.Graphics, s, e.CellStyle.Font, e.CellBounds, If(selected, e.CellStyle.SelectionForeColor, e.CellStyle.ForeColor),
                                  TextFormatFlags.NoPrefix Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            e.Handled = True
        End Sub
#End Region

#Region "Printing"
        Public Sub PrintSheet()
            EnsureLayout()
            Using doc As New PrintDocument()
                doc.DocumentName = PrintHeader
                doc.DefaultPageSettings.Landscape = (PrintOrientation = FPSpread.PrintOrientationConstants.PrintOrientationLandscape)
                printRow = 1
                AddHandler doc.PrintPage, AddressOf PrintPage
                doc.Print()
            End Using
        End Sub

        ''' <summary>Draws the header and each row that holds a filled cell, at the margins (twips).</summary>
        Private Sub PrintPage(sender As Object, e As PrintPageEventArgs)
            Dim left As Single = PrintMarginLeft / 14.4F, y As Single = PrintMarginTop / 14.4F
            Dim cellWidth As Single = Math.Max(30.0F, (e.MarginBounds.Width - left - 30) / Math.Max(cols, 1))
            Using font As New Font(FontFamily.GenericSansSerif, 8), bold As New Font(FontFamily.GenericSansSerif, 10, FontStyle.Bold)
                Dim lineHeight As Single = font.GetHeight(e.Graphics) + 2
                e.Graphics.DrawString(PrintHeader, bold, Brushes.Black, left, y)
                y += bold.GetHeight(e.Graphics) * 2
                While printRow <= rows
                    Dim r As Integer = printRow
                    Dim filled As New List(Of Integer)
                    For c As Integer = 1 To cols
                        If CellText(c, r).Trim <> "" Then filled.Add(c)
                    Next
                    If filled.Count > 0 Then
                        If y + lineHeight > e.PageBounds.Height - PrintMarginTop / 14.4F Then
                            e.HasMorePages = True
                            Return
                        End If
                        e.Graphics.DrawString(r.ToString, font, Brushes.Gray, left, y)
                        For Each c As Integer In filled
                            e.Graphics.DrawString(CellText(c, r), font, Brushes.Black, left + 30 + (c - 1) * cellWidth, y)
                        Next
                        y += lineHeight
                    End If
                    printRow += 1
                End While
            End Using
        End Sub
#End Region
    End Class
End Namespace
