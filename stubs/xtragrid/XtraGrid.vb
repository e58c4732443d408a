' Stand-in for the DevExpress XtraGrid (commercial, not served): the grid, view and column members
' that the admin dialog's designer sets and calls, over a DataGridView bound to the same data
' source, so that the selected row moves the binding source and the text boxes bound to it.
Imports System.ComponentModel

Namespace DevExpress.Utils
    Public Enum DefaultBoolean
        [True]
        [False]
        [Default]
    End Enum
End Namespace

Namespace DevExpress.XtraGrid
    Public Class GridControl
        Inherits DataGridView

        Public Property MainView As Views.Base.BaseView
        Public ReadOnly Property ViewCollection As New List(Of Views.Base.BaseView)
        Public Property ShowOnlyPredefinedDetails As Boolean

        Public Sub New()
            AutoGenerateColumns = False
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            SelectionMode = DataGridViewSelectionMode.FullRowSelect
            MultiSelect = False
            RowHeadersVisible = False
        End Sub

        ''' <summary>Builds the grid's columns from the main view when the grid is first made on the screen.</summary>
        Protected Overrides Sub OnCreateControl()
            BuildColumns()
            MyBase.OnCreateControl()
        End Sub

        Private Sub BuildColumns()
            Dim view = TryCast(MainView, Views.Grid.GridView)
            If view Is Nothing Then Return
            Dim properties As PropertyDescriptorCollection = Nothing
            If TypeOf DataSource Is BindingSource Then properties = CType(DataSource, BindingSource).GetItemProperties(Nothing)
            Columns.Clear()
            For Each column In view.Columns.Where(Function(c) c.Visible).OrderBy(Function(c) c.VisibleIndex)
                Dim boundType As Type = properties?.Find(column.FieldName, True)?.PropertyType
                Dim gridColumn As DataGridViewColumn = If(boundType Is GetType(Boolean), New DataGridViewCheckBoxColumn(), New DataGridViewTextBoxColumn())
                gridColumn.Name = column.FieldName
                gridColumn.DataPropertyName = column.FieldName
                gridColumn.HeaderText = If(String.IsNullOrEmpty(column.Caption), column.FieldName, column.Caption)
                gridColumn.Width = column.Width
                gridColumn.ReadOnly = Not view.OptionsBehavior.Editable OrElse Not column.OptionsColumn.AllowEdit
                Columns.Add(gridColumn)
            Next
            AllowUserToAddRows = view.OptionsBehavior.AllowAddRows = Utils.DefaultBoolean.True
            AllowUserToDeleteRows = view.OptionsBehavior.AllowDeleteRows = Utils.DefaultBoolean.True
            If view.OptionsView.ColumnAutoWidth Then AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            If view.OptionsView.EnableAppearanceEvenRow AndAlso view.Appearance.EvenRow.Options.UseBackColor Then
                AlternatingRowsDefaultCellStyle.BackColor = view.Appearance.EvenRow.BackColor
            End If
            If view.Appearance.FocusedRow.Options.UseBackColor Then DefaultCellStyle.SelectionBackColor = view.Appearance.FocusedRow.BackColor
            If view.OptionsView.ShowHorizontalLines = Utils.DefaultBoolean.False Then CellBorderStyle = DataGridViewCellBorderStyle.SingleVertical
            If view.OptionsView.ShowVerticalLines = Utils.DefaultBoolean.False Then CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
            If view.OptionsClipboard.CopyColumnHeaders = Utils.DefaultBoolean.False Then ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        End Sub

        ''' <summary>A row added through the binding source gets the focus, so the bound text boxes show it.</summary>
        Protected Overrides Sub OnDataSourceChanged(e As EventArgs)
            MyBase.OnDataSourceChanged(e)
            If TypeOf DataSource Is BindingSource Then AddHandler CType(DataSource, BindingSource).ListChanged, AddressOf FocusAddedRow
        End Sub

        Private Sub FocusAddedRow(sender As Object, e As ListChangedEventArgs)
            Dim source = CType(sender, BindingSource)
            If e.ListChangedType = ListChangedType.ItemAdded AndAlso source.Position <> e.NewIndex Then source.Position = e.NewIndex
        End Sub

        ''' <summary>A ticked check box is written to its row at once.</summary>
        Protected Overrides Sub OnCurrentCellDirtyStateChanged(e As EventArgs)
            MyBase.OnCurrentCellDirtyStateChanged(e)
            If IsCurrentCellDirty AndAlso TypeOf CurrentCell Is DataGridViewCheckBoxCell Then CommitEdit(DataGridViewDataErrorContexts.Commit)
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraGrid.Views.Base
    Public Class BaseView
        Inherits Component
        Implements ISupportInitialize

        Public Property Name As String
        Public Property GridControl As GridControl

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraGrid.Views.Grid
    Public Class GridView
        Inherits Base.BaseView

        Public ReadOnly Property Columns As New Columns.GridColumnCollection
        Public ReadOnly Property Appearance As New GridAppearance
        Public ReadOnly Property OptionsBehavior As New BehaviorOptions
        Public ReadOnly Property OptionsClipboard As New ClipboardOptions
        Public ReadOnly Property OptionsSelection As New SelectionOptions
        Public ReadOnly Property OptionsView As New ViewOptions

        ''' <summary>The value of a column in the row that has the focus; Nothing without one.</summary>
        Public Function GetFocusedRowCellValue(column As Columns.GridColumn) As Object
            Dim row As DataGridViewRow = GridControl?.CurrentRow
            If row Is Nothing OrElse column Is Nothing Then Return Nothing
            Dim item As Object = row.DataBoundItem
            If TypeOf item Is DataRowView Then Return CType(item, DataRowView)(column.FieldName)
            Return TypeDescriptor.GetProperties(item).Find(column.FieldName, True)?.GetValue(item)
        End Function
    End Class

    Public Class AppearanceOptions
        Public Property UseBackColor As Boolean
    End Class

    Public Class AppearanceObject
        Public Property BackColor As Color
        Public ReadOnly Property Options As New AppearanceOptions
    End Class

    Public Class GridAppearance
        Public ReadOnly Property EvenRow As New AppearanceObject
        Public ReadOnly Property FocusedRow As New AppearanceObject
    End Class

    Public Class BehaviorOptions
        Public Property Editable As Boolean = True
        Public Property AllowAddRows As Utils.DefaultBoolean = Utils.DefaultBoolean.Default
        Public Property AllowDeleteRows As Utils.DefaultBoolean = Utils.DefaultBoolean.Default
    End Class

    Public Class ClipboardOptions
        Public Property CopyColumnHeaders As Utils.DefaultBoolean = Utils.DefaultBoolean.Default
    End Class

    Public Class SelectionOptions
        Public Property EnableAppearanceFocusedCell As Boolean = True
    End Class

    Public Class ViewOptions
        Public Property ColumnAutoWidth As Boolean = True
        Public Property EnableAppearanceEvenRow As Boolean
        Public Property ShowAutoFilterRow As Boolean
        Public Property ShowDetailButtons As Boolean = True
        Public Property ShowGroupPanel As Boolean = True
        Public Property ShowHorizontalLines As Utils.DefaultBoolean = Utils.DefaultBoolean.Default
        Public Property ShowVerticalLines As Utils.DefaultBoolean = Utils.DefaultBoolean.Default
    End Class
End Namespace

Namespace DevExpress.XtraGrid.Columns
    Public Class ColumnOptions
        Public Property AllowEdit As Boolean = True
    End Class

    Public Class GridColumn
        Inherits Component
        Public Property Caption As String
        Public Property FieldName As String
        Public Property Name As String
        Public Property Visible As Boolean
        Public Property VisibleIndex As Integer = -1
        Public Property Width As Integer = 75
        Public ReadOnly Property OptionsColumn As New ColumnOptions
    End Class

    Public Class GridColumnCollection
        Inherits List(Of GridColumn)

        Default Public Overloads ReadOnly Property Item(fieldName As String) As GridColumn
            Get
                Return Find(Function(c) c.FieldName = fieldName)
            End Get
        End Property
    End Class
End Namespace
