' Stand-in for the VSFlexGrid ActiveX grid: the grid itself (namespace VSFlex8), a UserControl
' around a DataGridView. Row 0 is the fixed header row that FormatString fills; each cell holds
' its text; a Boolean column draws check boxes ("-1" ticked, "0" not).
Imports System.Globalization
Imports AxVSFlex8U
Imports VSFlex8U

Namespace VSFlex8

    Public Class VSFlexGrid
        Inherits UserControl

        Private WithEvents mGrid As New Cells
        Private mFixed As Integer = 1
        Private mRow As Integer = 1, mCol As Integer = 1
        Private mQuiet As Integer
        Private mEditable As EditableSettings = EditableSettings.flexEDNone

        Public Event SelChange As EventHandler
        Public Event ClickEvent As EventHandler
        Public Event DblClick As EventHandler
        Public Event ChangeEdit As EventHandler
        Public Event MouseDownEvent As _IVSFlexGridEvents_MouseDownEventHandler
        Public Event MouseUpEvent As _IVSFlexGridEvents_MouseUpEventHandler
        Public Event KeyDownEvent As _IVSFlexGridEvents_KeyDownEventHandler
        Public Event KeyUpEvent As _IVSFlexGridEvents_KeyUpEventHandler
        Public Event AfterEdit As _IVSFlexGridEvents_AfterEditEventHandler

        Public Sub New()
            With mGrid
                .Dock = DockStyle.Fill
                .ColumnHeadersVisible = False
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .MultiSelect = False
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
                .BackgroundColor = SystemColors.Window
            End With
            Controls.Add(mGrid)
            ' The designers' saved layout (OcxState) is not read: a grid starts with a header row and ten columns.
            Cols = 10
            Rows = 1
            StyleFixed()
        End Sub

        ' Changes made by the code move the inner grid's current cell; they raise no SelChange.
        Private Sub Quiet(ByVal change As Action)
            mQuiet += 1
            Try
                change()
            Finally
                mQuiet -= 1
            End Try
        End Sub

        Private Sub StyleFixed()
            If mFixed > 0 AndAlso mGrid.RowCount > 0 Then
                mGrid.Rows(0).DefaultCellStyle.BackColor = SystemColors.Control
                mGrid.Rows(0).DefaultCellStyle.SelectionBackColor = SystemColors.Control
                mGrid.Rows(0).DefaultCellStyle.SelectionForeColor = SystemColors.ControlText
                mGrid.Rows(0).Frozen = True
            End If
        End Sub

        ''' <summary>Number of rows, the header row included. Rows = 0 drops the header row too.</summary>
        Public Property Rows() As Integer
            Get
                Return mGrid.RowCount
            End Get
            Set(ByVal value As Integer)
                Quiet(Sub()
                          If value = 0 Then mGrid.Rows.Clear()
                          If value > mGrid.RowCount Then mGrid.Rows.Add(value - mGrid.RowCount)
                          While mGrid.RowCount > value
                              mGrid.Rows.RemoveAt(mGrid.RowCount - 1)
                          End While
                      End Sub)
                mFixed = Math.Min(mFixed, value)
            End Set
        End Property

        Public Property Cols() As Integer
            Get
                Return mGrid.ColumnCount
            End Get
            Set(ByVal value As Integer)
                Quiet(Sub()
                          While mGrid.ColumnCount < value
                              mGrid.Columns.Add(New DataGridViewTextBoxColumn With {
                                  .SortMode = DataGridViewColumnSortMode.NotSortable, .ValueType = GetType(String)})
                          End While
                          While mGrid.ColumnCount > value
                              mGrid.Columns.RemoveAt(mGrid.ColumnCount - 1)
                          End While
                      End Sub)
            End Set
        End Property

        ''' <summary>Current row and column; set by the code, or by the user's click or keys.</summary>
        Public Property Row() As Integer
            Get
                Return Math.Min(mRow, Rows - 1)
            End Get
            Set(ByVal value As Integer)
                mRow = value
                ShowCell()
            End Set
        End Property

        Public Property Col() As Integer
            Get
                Return Math.Min(mCol, Cols - 1)
            End Get
            Set(ByVal value As Integer)
                mCol = value
                ShowCell()
            End Set
        End Property

        Private Sub ShowCell()
            Dim r As Integer = Row, c As Integer = Col
            If r >= 0 AndAlso c >= 0 AndAlso mGrid.Columns(c).Visible Then Quiet(Sub() mGrid.CurrentCell = mGrid.Rows(r).Cells(c))
        End Sub

        ''' <summary>Columns separated by "|"; a leading ^, &lt; or &gt; aligns the column centre, left
        ''' or right. The texts go to row 0, their widths (spaces included) give the column widths.</summary>
        Public WriteOnly Property FormatString() As String
            Set(ByVal value As String)
                Dim parts() As String = value.Split("|"c)
                Cols = parts.Length
                If Rows = 0 Then Rows = 1
                mFixed = 1
                For c As Integer = 0 To parts.Length - 1
                    Dim text As String = parts(c), align As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleLeft
                    If text.StartsWith("^") Then align = DataGridViewContentAlignment.MiddleCenter
                    If text.StartsWith(">") Then align = DataGridViewContentAlignment.MiddleRight
                    If text.StartsWith("^") OrElse text.StartsWith("<") OrElse text.StartsWith(">") Then text = text.Substring(1)
                    mGrid.Columns(c).DefaultCellStyle.Alignment = align
                    ' Spaces pad the width; measured as dots, which are about as wide, since trailing spaces are not measured.
                    mGrid.Columns(c).Width = TextRenderer.MeasureText(text.Replace(" "c, "."c), Font).Width + 6
                    TextMatrix(0, c) = text
                Next
                StyleFixed()
            End Set
        End Property

        ''' <summary>A cell never written reads as Nothing (the ActiveX grid hands back a null string),
        ''' which the code's CDbl and comparisons take as 0 and "".</summary>
        Public Property TextMatrix(ByVal row As Integer, ByVal col As Integer) As String
            Get
                Dim v As Object = mGrid.Rows(row).Cells(col).Value
                Return If(v Is Nothing, Nothing, v.ToString())
            End Get
            Set(ByVal value As String)
                mGrid.Rows(row).Cells(col).Value = value
            End Set
        End Property

        ''' <summary>The cell's number: 0 when empty or not a number, -1 for "True" and for a ticked check box.</summary>
        Public ReadOnly Property ValueMatrix(ByVal row As Integer, ByVal col As Integer) As Double
            Get
                Dim s As String = Trim(TextMatrix(row, col)), d As Double
                If s.Equals("True", StringComparison.OrdinalIgnoreCase) Then Return -1
                If Double.TryParse(s, NumberStyles.Any, CultureInfo.CurrentCulture, d) Then Return If(d <> 0 AndAlso IsBoolean(col), -1, d)
                Return 0
            End Get
        End Property

        ''' <summary>Appends a row; the tab-separated fields fill the columns from 0 (more fields add columns).</summary>
        Public Sub AddItem(ByVal item As String)
            Dim fields() As String = item.Split(ControlChars.Tab)
            If fields.Length > Cols Then Cols = fields.Length
            Quiet(Sub() mGrid.Rows.Add(fields))
        End Sub

        ''' <summary>Removes the current row.</summary>
        Public Sub RemoveItem()
            Quiet(Sub() mGrid.Rows.RemoveAt(Row))
        End Sub

        Public WriteOnly Property ColHidden(ByVal col As Integer) As Boolean
            Set(ByVal value As Boolean)
                Quiet(Sub() mGrid.Columns(col).Visible = Not value)
            End Set
        End Property

        Public Property ColDataType(ByVal col As Integer) As DataTypeSettings
            Get
                Return CType(mGrid.Columns(col).Tag, DataTypeSettings)
            End Get
            Set(ByVal value As DataTypeSettings)
                mGrid.Columns(col).Tag = value
                mGrid.Invalidate()
            End Set
        End Property

        Public Property Editable() As EditableSettings
            Get
                Return mEditable
            End Get
            Set(ByVal value As EditableSettings)
                mEditable = value
            End Set
        End Property

        Public WriteOnly Property Redraw() As RedrawSettings
            Set(ByVal value As RedrawSettings)
                ' Setting flexRDNone (or False) does nothing in this stub, so the inner grid keeps
                ' repainting through a long run of changes. In VSFlexGrid, turning Redraw off
                ' suspends repainting until it is turned back on.
                If value <> RedrawSettings.flexRDNone Then mGrid.Invalidate()
            End Set
        End Property

        Public Property BackColorSel() As Color
            Get
                Return mGrid.DefaultCellStyle.SelectionBackColor
            End Get
            Set(ByVal value As Color)
                mGrid.DefaultCellStyle.SelectionBackColor = value
                mGrid.DefaultCellStyle.SelectionForeColor = If(value.GetBrightness() > 0.5F, Color.Black, Color.White)
            End Set
        End Property

        ' The current cell's place and size, in twips (15 to a pixel), and its look.
        Public ReadOnly Property CellLeft() As Integer
            Get
                Return mGrid.GetCellDisplayRectangle(Col, Row, False).Left * 15
            End Get
        End Property

        Public ReadOnly Property CellTop() As Integer
            Get
                Return mGrid.GetCellDisplayRectangle(Col, Row, False).Top * 15
            End Get
        End Property

        Public ReadOnly Property CellWidth() As Integer
            Get
                Return mGrid.GetCellDisplayRectangle(Col, Row, False).Width * 15
            End Get
        End Property

        Public WriteOnly Property CellForeColor() As Color
            Set(ByVal value As Color)
                mGrid.Rows(Row).Cells(Col).Style.ForeColor = value
            End Set
        End Property

        Public WriteOnly Property CellBackColor() As Color
            Set(ByVal value As Color)
                mGrid.Rows(Row).Cells(Col).Style.BackColor = value
            End Set
        End Property

        Public WriteOnly Property CellFontBold() As Boolean
            Set(ByVal value As Boolean)
                mGrid.Rows(Row).Cells(Col).Style.Font = New Font(Font, If(value, FontStyle.Bold, FontStyle.Regular))
            End Set
        End Property

        ''' <summary>Opens the current cell for typing (if Editable allows it).</summary>
        Public Sub EditCell()
            ShowCell()
            mGrid.BeginEdit(True)
        End Sub

        Public Shadows Function Focus() As Boolean
            Return mGrid.Focus()
        End Function

        Private Function IsBoolean(ByVal col As Integer) As Boolean
            Return col >= 0 AndAlso ColDataType(col) = DataTypeSettings.flexDTBoolean
        End Function

        Private Shared Function ShiftState() As Short
            Dim m As Keys = Control.ModifierKeys
            Return CShort(If((m And Keys.Shift) <> 0, 1, 0) Or If((m And Keys.Control) <> 0, 2, 0) Or If((m And Keys.Alt) <> 0, 4, 0))
        End Function

        Private Shared Function ButtonCode(ByVal b As MouseButtons) As Short
            If b = MouseButtons.Right Then Return 2
            If b = MouseButtons.Middle Then Return 4
            Return 1
        End Function

        ' The user's moves: SelChange fires when the current cell changes.
        Private Sub MoveTo(ByVal r As Integer, ByVal c As Integer)
            If r = mRow AndAlso c = mCol Then Return
            mRow = r : mCol = c
            RaiseEvent SelChange(Me, EventArgs.Empty)
        End Sub

        Private Sub mGrid_CurrentCellChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mGrid.CurrentCellChanged
            If mQuiet = 0 AndAlso mGrid.CurrentCell IsNot Nothing Then MoveTo(mGrid.CurrentCell.RowIndex, mGrid.CurrentCell.ColumnIndex)
        End Sub

        Private Sub mGrid_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles mGrid.MouseDown
            Dim hit As DataGridView.HitTestInfo = mGrid.HitTest(e.X, e.Y)
            If hit.RowIndex >= 0 AndAlso hit.ColumnIndex >= 0 Then MoveTo(hit.RowIndex, hit.ColumnIndex)
            RaiseEvent MouseDownEvent(Me, New _IVSFlexGridEvents_MouseDownEvent(ButtonCode(e.Button), ShiftState(), e.X * 15, e.Y * 15))
        End Sub

        Private Sub mGrid_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles mGrid.MouseUp
            RaiseEvent MouseUpEvent(Me, New _IVSFlexGridEvents_MouseUpEvent(ButtonCode(e.Button), ShiftState(), e.X * 15, e.Y * 15))
        End Sub

        Private Sub mGrid_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mGrid.Click
            RaiseEvent ClickEvent(Me, EventArgs.Empty)
        End Sub

        Private Sub mGrid_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles mGrid.DoubleClick
            RaiseEvent DblClick(Me, EventArgs.Empty)
        End Sub

        Private Sub mGrid_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles mGrid.KeyDown
            RaiseEvent KeyDownEvent(Me, New _IVSFlexGridEvents_KeyDownEvent(CShort(e.KeyCode), ShiftState()))
        End Sub

        Private Sub mGrid_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles mGrid.KeyUp
            RaiseEvent KeyUpEvent(Me, New _IVSFlexGridEvents_KeyUpEvent(CShort(e.KeyCode), ShiftState()))
        End Sub

        ' Typing: only when Editable allows it, never in the header row or a check-box column.
        Private Sub mGrid_CellBeginEdit(ByVal sender As Object, ByVal e As DataGridViewCellCancelEventArgs) Handles mGrid.CellBeginEdit
            e.Cancel = mEditable = EditableSettings.flexEDNone OrElse e.RowIndex < mFixed OrElse IsBoolean(e.ColumnIndex)
        End Sub

        Private Sub mGrid_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles mGrid.EditingControlShowing
            RemoveHandler e.Control.TextChanged, AddressOf EditTextChanged
            AddHandler e.Control.TextChanged, AddressOf EditTextChanged
        End Sub

        Private Sub EditTextChanged(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent ChangeEdit(Me, EventArgs.Empty)
        End Sub

        Private Sub mGrid_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles mGrid.CellEndEdit
            RaiseEvent AfterEdit(Me, New _IVSFlexGridEvents_AfterEditEvent(e.RowIndex, e.ColumnIndex))
        End Sub

        ' A click in a check-box cell ticks or unticks it when Editable allows it.
        Private Sub mGrid_CellMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles mGrid.CellMouseClick
            If e.Button <> MouseButtons.Left OrElse e.RowIndex < mFixed OrElse e.RowIndex < 0 OrElse Not IsBoolean(e.ColumnIndex) _
                OrElse mEditable = EditableSettings.flexEDNone Then Return
            TextMatrix(e.RowIndex, e.ColumnIndex) = If(ValueMatrix(e.RowIndex, e.ColumnIndex) <> 0, "0", "-1")
            RaiseEvent AfterEdit(Me, New _IVSFlexGridEvents_AfterEditEvent(e.RowIndex, e.ColumnIndex))
        End Sub

        Private Sub mGrid_CellPainting(ByVal sender As Object, ByVal e As DataGridViewCellPaintingEventArgs) Handles mGrid.CellPainting
            If e.RowIndex < mFixed OrElse e.RowIndex < 0 OrElse Not IsBoolean(e.ColumnIndex) Then Return
            e.PaintBackground(e.CellBounds, (e.State And DataGridViewElementStates.Selected) <> 0)
            Dim b As Rectangle = e.CellBounds
            ControlPaint.DrawCheckBox(e.Graphics, b.X + (b.Width - 13) \ 2, b.Y + (b.Height - 13) \ 2, 13, 13,
                                      If(ValueMatrix(e.RowIndex, e.ColumnIndex) <> 0, ButtonState.Checked, ButtonState.Normal))
            e.Handled = True
        End Sub

        ' Enter ends an edit but leaves the current cell where it is, as in VSFlexGrid; the forms
        ' move the cursor themselves in their key handlers.
        Private Class Cells
            Inherits DataGridView
            Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
                If (keyData And Keys.KeyCode) = Keys.Enter Then Return EndEdit() OrElse True
                Return MyBase.ProcessDialogKey(keyData)
            End Function
            Protected Overrides Function ProcessDataGridViewKey(ByVal e As KeyEventArgs) As Boolean
                If e.KeyCode = Keys.Enter Then Return True
                Return MyBase.ProcessDataGridViewKey(e)
            End Function
        End Class

    End Class

End Namespace
