Imports System.ComponentModel

Namespace Infrastructure.Control

    ''' <summary>
    ''' The program's grid: the standard look, copying of a template grid, the row being edited and
    ''' optional buttons that add and remove rows.
    ''' </summary>
    Public Class WICDataGridView
        Inherits DataGridView

        Private WithEvents _addRowButton As Button
        Private WithEvents _removeRowButton As Button

        ''' <summary>The grid shows the columns it is given, none generated from the data source.</summary>
        Public Sub New()
            AutoGenerateColumns = False
        End Sub
        Private _rowEditing As Integer = -1
        Private _rowValid As Boolean = True

        ''' <summary>A button that adds a row when clicked, or Nothing.</summary>
        <DefaultValue(CType(Nothing, Object))> _
        Public Property AddRowButton() As Button
            Get
                Return _addRowButton
            End Get
            Set(ByVal value As Button)
                _addRowButton = value
            End Set
        End Property

        ''' <summary>A button that removes the current row when clicked, or Nothing.</summary>
        <DefaultValue(CType(Nothing, Object))> _
        Public Property RemoveRowButton() As Button
            Get
                Return _removeRowButton
            End Get
            Set(ByVal value As Button)
                _removeRowButton = value
            End Set
        End Property

        ''' <summary>Index of the row whose cell is being edited; -1 when none.</summary>
        Public Property RowEditing() As Integer
            Get
                Return _rowEditing
            End Get
            Set(ByVal value As Integer)
                _rowEditing = value
            End Set
        End Property

        ''' <summary>Whether the row last edited passed its owner's validation.</summary>
        Public Property RowValid() As Boolean
            Get
                Return _rowValid
            End Get
            Set(ByVal value As Boolean)
                _rowValid = value
            End Set
        End Property

        ''' <summary>Applies the program's standard grid colours and header look.</summary>
        Public Sub SetGridStyle()
            AutoGenerateColumns = False
            EnableHeadersVisualStyles = False
            BackgroundColor = Color.WhiteSmoke
            ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
            RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
            SetColors(ColumnHeadersDefaultCellStyle, Color.MidnightBlue, Color.WhiteSmoke)
            SetColors(RowHeadersDefaultCellStyle, Color.MidnightBlue, Color.WhiteSmoke)
            SetColors(DefaultCellStyle, Color.WhiteSmoke, Color.MidnightBlue)
            SetColors(RowsDefaultCellStyle, Color.WhiteSmoke, Color.MidnightBlue)
            SetColors(AlternatingRowsDefaultCellStyle, Color.Lavender, Color.MidnightBlue)
        End Sub

        Private Shared Sub SetColors(ByVal style As DataGridViewCellStyle, ByVal back As Color, ByVal fore As Color)
            style.BackColor = back
            style.ForeColor = fore
            style.SelectionBackColor = Color.CadetBlue
            style.SelectionForeColor = Color.WhiteSmoke
        End Sub

        ''' <summary>
        ''' Makes this grid look and behave like the source grid: copies of its columns (data property,
        ''' header, width, style, read-only, frozen ...) and its grid settings and styles. Columns are
        ''' not generated from the data source afterwards.
        ''' </summary>
        Public Sub CloneStyles(ByVal source As WICDataGridView)
            AutoGenerateColumns = False
            Columns.Clear()

            AllowUserToAddRows = source.AllowUserToAddRows
            AllowUserToDeleteRows = source.AllowUserToDeleteRows
            AllowUserToOrderColumns = source.AllowUserToOrderColumns
            AllowUserToResizeColumns = source.AllowUserToResizeColumns
            AllowUserToResizeRows = source.AllowUserToResizeRows
            [ReadOnly] = source.ReadOnly
            MultiSelect = source.MultiSelect
            Font = source.Font
            BackgroundColor = source.BackgroundColor
            BorderStyle = source.BorderStyle
            CellBorderStyle = source.CellBorderStyle
            GridColor = source.GridColor
            EnableHeadersVisualStyles = source.EnableHeadersVisualStyles
            ScrollBars = source.ScrollBars

            ColumnHeadersVisible = source.ColumnHeadersVisible
            ColumnHeadersBorderStyle = source.ColumnHeadersBorderStyle
            ColumnHeadersDefaultCellStyle = source.ColumnHeadersDefaultCellStyle.Clone()
            If source.ColumnHeadersHeightSizeMode <> DataGridViewColumnHeadersHeightSizeMode.AutoSize Then
                ColumnHeadersHeight = source.ColumnHeadersHeight
            End If
            ColumnHeadersHeightSizeMode = source.ColumnHeadersHeightSizeMode

            RowHeadersVisible = source.RowHeadersVisible
            RowHeadersBorderStyle = source.RowHeadersBorderStyle
            RowHeadersDefaultCellStyle = source.RowHeadersDefaultCellStyle.Clone()
            RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.EnableResizing
            RowHeadersWidth = source.RowHeadersWidth
            RowHeadersWidthSizeMode = source.RowHeadersWidthSizeMode

            DefaultCellStyle = source.DefaultCellStyle.Clone()
            RowsDefaultCellStyle = source.RowsDefaultCellStyle.Clone()
            AlternatingRowsDefaultCellStyle = source.AlternatingRowsDefaultCellStyle.Clone()
            RowTemplate.Height = source.RowTemplate.Height

            For Each column As DataGridViewColumn In source.Columns.Cast(Of DataGridViewColumn)().OrderBy(Function(c) c.DisplayIndex)
                Columns.Add(DirectCast(column.Clone(), DataGridViewColumn))
            Next
            SelectionMode = source.SelectionMode
        End Sub

        ''' <summary>
        ''' A cell set ReadOnly = False in a read-only column can be edited (Mono's grid lets the
        ''' column win): as on .NET, the column stops being read-only and its other cells keep theirs.
        ''' </summary>
        Public Overrides Function BeginEdit(ByVal selectAll As Boolean) As Boolean
            Dim cell As DataGridViewCell = CurrentCell
            If cell IsNot Nothing AndAlso cell.OwningColumn IsNot Nothing AndAlso cell.OwningColumn.ReadOnly AndAlso Not cell.ReadOnly Then
                For Each row As DataGridViewRow In Rows
                    row.Cells(cell.ColumnIndex).ReadOnly = row.Cells(cell.ColumnIndex).ReadOnly
                Next
                cell.OwningColumn.ReadOnly = False
            End If
            Return MyBase.BeginEdit(selectAll)
        End Function

        ''' <summary>A combo-box cell bound to a list shows the display text of its value (as on .NET).</summary>
        Protected Overrides Sub OnCellFormatting(ByVal e As DataGridViewCellFormattingEventArgs)
            MyBase.OnCellFormatting(e)
            Dim text As Object = ComboListLookup(e.ColumnIndex, e.RowIndex, e.Value, False)
            If text IsNot Nothing Then
                e.Value = text
                e.FormattingApplied = True
            End If
        End Sub

        ''' <summary>
        ''' A combo-box cell bound to a list stores the picked item's value, not its display text
        ''' (Mono's cell commits the text; .NET parses it back to the value).
        ''' </summary>
        Protected Overrides Sub OnCellValueChanged(ByVal e As DataGridViewCellEventArgs)
            Dim value As Object = ComboListLookup(e.ColumnIndex, e.RowIndex, Nothing, True)
            If value IsNot Nothing Then
                Rows(e.RowIndex).Cells(e.ColumnIndex).Value = value
                Return
            End If
            MyBase.OnCellValueChanged(e)
        End Sub

        ''' <summary>
        ''' For a combo-box cell with a DataSource, ValueMember and DisplayMember: toValue False gives
        ''' the display text of the item whose value is value; toValue True gives the value of the
        ''' item whose display text is the cell's value, when that is no item's value. Else Nothing.
        ''' </summary>
        Private Function ComboListLookup(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal value As Object, ByVal toValue As Boolean) As Object
            If columnIndex < 0 OrElse rowIndex < 0 Then Return Nothing
            Dim column As DataGridViewComboBoxColumn = TryCast(Columns(columnIndex), DataGridViewComboBoxColumn)
            If column Is Nothing OrElse String.IsNullOrEmpty(column.ValueMember) OrElse String.IsNullOrEmpty(column.DisplayMember) Then Return Nothing
            Dim items As IEnumerable = TryCast(column.DataSource, IEnumerable)
            If items Is Nothing Then Return Nothing
            If toValue Then value = Rows(rowIndex).Cells(columnIndex).Value
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return Nothing
            Dim found As Object = Nothing
            For Each item As Object In items
                Dim properties As PropertyDescriptorCollection = TypeDescriptor.GetProperties(item)
                Dim itemValue As Object = properties(column.ValueMember).GetValue(item)
                If Object.Equals(itemValue, value) Then
                    Return If(toValue, Nothing, properties(column.DisplayMember).GetValue(item))
                End If
                If toValue AndAlso found Is Nothing AndAlso Object.Equals(properties(column.DisplayMember).GetValue(item), value) Then found = itemValue
            Next
            Return found
        End Function

        Protected Overrides Sub OnCellBeginEdit(ByVal e As DataGridViewCellCancelEventArgs)
            MyBase.OnCellBeginEdit(e)
            If Not e.Cancel Then
                _rowEditing = e.RowIndex
            End If
        End Sub

        Protected Overrides Sub OnRowValidated(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnRowValidated(e)
            If e.RowIndex = _rowEditing Then
                _rowEditing = -1
            End If
        End Sub

        Private Sub _addRowButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _addRowButton.Click
            If DataSource Is Nothing Then
                Rows.Add()
            Else
                DirectCast(BindingContext(DataSource, DataMember), CurrencyManager).AddNew()
            End If
        End Sub

        Private Sub _removeRowButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _removeRowButton.Click
            If CurrentRow Is Nothing OrElse CurrentRow.IsNewRow Then Return
            If DataSource Is Nothing Then
                Rows.Remove(CurrentRow)
            Else
                DirectCast(BindingContext(DataSource, DataMember), CurrencyManager).RemoveAt(CurrentRow.Index)
            End If
        End Sub

    End Class

End Namespace
