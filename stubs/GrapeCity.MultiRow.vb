' Stand-in for the commercial grid component GrapeCity.Win.MultiRow: a plain grid on a
' DataGridView, one line per record, with the members this program uses. Written for this program
' from its callers; not the component's own code.
Imports System.ComponentModel

Namespace GrapeCity.Win.MultiRow

    Public Enum EditMode
        EditOnEnter
        EditOnKeystroke
        EditOnKeystrokeOrShortcutKey
        EditProgrammatically
    End Enum
    Public Enum GradientStyle
        None
        Horizontal
        Vertical
    End Enum
    Public Enum GradientDirection
        Forward
        Backward
    End Enum

    ''' <summary>A cell's look; on a grid cell it writes through to the DataGridView's style.</summary>
    Public Class CellStyle
        Private mstyle As DataGridViewCellStyle
        Private mcolGradient() As Color
        Friend Sub New(ByVal style As DataGridViewCellStyle)
            mstyle = style
        End Sub
        Public Property BackColor As Color
            Get
                Return mstyle.BackColor
            End Get
            Set(value As Color)
                mstyle.BackColor = value
            End Set
        End Property
        Public Property ForeColor As Color
            Get
                Return mstyle.ForeColor
            End Get
            Set(value As Color)
                mstyle.ForeColor = value
            End Set
        End Property
        ''' <summary>
        ''' DisabledBackColor is only stored here and nothing paints with it, whereas MultiRow uses
        ''' it as the back colour of a disabled cell.
        ''' </summary>
        Public Property DisabledBackColor As Color
        ''' <summary>
        ''' GradientStyle and GradientDirection are kept but never read in this stub, whereas
        ''' MultiRow draws the cell's gradient by them.
        ''' </summary>
        Public Property GradientStyle As GradientStyle
        Public Property GradientDirection As GradientDirection
        ''' <summary>A plain grid has no gradient: the first colour becomes the back colour.</summary>
        Public Property GradientColors As Color()
            Get
                Return mcolGradient
            End Get
            Set(value As Color())
                mcolGradient = value
                If value IsNot Nothing AndAlso value.Length > 0 Then mstyle.BackColor = value(0)
            End Set
        End Property
    End Class

    ''' <summary>A template cell, or (bound) the cell of one row.</summary>
    Public Class Cell
        Public Property Name As String = ""
        Public Property HeaderText As String = ""
        Public Property Width As Integer = 60
        ''' <summary>True for a cell that can become the current cell.</summary>
        Public Property Editable As Boolean
        Private mdgvCell As DataGridViewCell

        Protected Friend Overridable Function CreateColumn() As DataGridViewColumn
            Return New DataGridViewTextBoxColumn
        End Function

        Friend Function Bind(ByVal dgvCell As DataGridViewCell) As Cell
            Dim objCell As Cell = CType(MemberwiseClone(), Cell)
            objCell.mdgvCell = dgvCell
            Return objCell
        End Function

        Public Property Value As Object
            Get
                Return mdgvCell?.Value
            End Get
            Set(value As Object)
                mdgvCell.Value = value
                ' The editor of the cell being edited shows the new value.
                If mdgvCell.IsInEditMode Then mdgvCell.DataGridView.RefreshEdit()
            End Set
        End Property

        Public ReadOnly Property Style As CellStyle
            Get
                Return New CellStyle(mdgvCell.Style)
            End Get
        End Property

        Friend Overridable ReadOnly Property DefaultValue As Object
            Get
                Return ""
            End Get
        End Property
    End Class

    Public Class TextBoxCell
        Inherits Cell
    End Class

    Public Class CheckBoxCell
        Inherits Cell
        ''' <summary>
        ''' A click on this read-only column leaves the value as it is, unlike MultiRow, whose check
        ''' box cell flips its own value when clicked.
        ''' </summary>
        Protected Friend Overrides Function CreateColumn() As DataGridViewColumn
            ' The program toggles the value itself on CellContentClick.
            Return New DataGridViewCheckBoxColumn With {.ReadOnly = True}
        End Function
        Friend Overrides ReadOnly Property DefaultValue As Object
            Get
                Return False
            End Get
        End Property
    End Class

    Public Class NumericUpDownCell
        Inherits Cell
        Public Property Minimum As Decimal = 0D
        Public Property Maximum As Decimal = 100D
        Public Property DecimalPlaces As Integer
        Protected Friend Overrides Function CreateColumn() As DataGridViewColumn
            Dim col As New DataGridViewColumn(New NumericGridCell With {.Owner = Me})
            col.DefaultCellStyle.Format = "N" & DecimalPlaces
            col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            col.ValueType = GetType(Decimal)
            Return col
        End Function
        Friend Overrides ReadOnly Property DefaultValue As Object
            Get
                Return 0D
            End Get
        End Property
    End Class

    ''' <summary>The DataGridView cell behind a NumericUpDownCell: edited with a NumericUpDownEditingControl.</summary>
    Friend Class NumericGridCell
        Inherits DataGridViewTextBoxCell
        Friend Owner As NumericUpDownCell
        Public Overrides Function Clone() As Object
            Dim objCell As NumericGridCell = CType(MyBase.Clone(), NumericGridCell)
            objCell.Owner = Owner
            Return objCell
        End Function
        Public Overrides ReadOnly Property EditType As Type
            Get
                Return GetType(NumericUpDownEditingControl)
            End Get
        End Property
        Public Overrides Sub InitializeEditingControl(rowIndex As Integer, initialFormattedValue As Object, dataGridViewCellStyle As DataGridViewCellStyle)
            Dim ctl As NumericUpDownEditingControl = CType(DataGridView.EditingControl, NumericUpDownEditingControl)
            ctl.EditingControlDataGridView = DataGridView
            ctl.EditingControlRowIndex = rowIndex
            ctl.DecimalPlaces = Owner.DecimalPlaces
            ctl.Minimum = Owner.Minimum
            ctl.Maximum = Owner.Maximum
            ctl.ThousandsSeparator = True
            Dim dec As Decimal = 0D
            If Value IsNot Nothing AndAlso Not IsDBNull(Value) Then dec = CDec(Value)
            ctl.Value = Math.Min(Math.Max(dec, ctl.Minimum), ctl.Maximum)
            ctl.mblnFresh = True
        End Sub
    End Class

    ''' <summary>The editing control of a NumericUpDownCell.</summary>
    Public Class NumericUpDownEditingControl
        Inherits NumericUpDown
        Implements IDataGridViewEditingControl

        Public Property EditingControlDataGridView As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Public Property EditingControlRowIndex As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Public Property EditingControlValueChanged As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged

        Public Property EditingControlFormattedValue As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
            Get
                Return GetEditingControlFormattedValue(DataGridViewDataErrorContexts.Formatting)
            End Get
            Set(value As Object)
                Text = CStr(value)
            End Set
        End Property

        Public ReadOnly Property EditingPanelCursor As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
            Get
                Return Cursors.Default
            End Get
        End Property

        Public ReadOnly Property RepositionEditingControlOnValueChange As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
            Get
                Return False
            End Get
        End Property

        Public Sub ApplyCellStyleToEditingControl(dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
            Font = dataGridViewCellStyle.Font
            TextAlign = HorizontalAlignment.Right
        End Sub

        Public Function EditingControlWantsInputKey(keyData As Keys, dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
            Select Case keyData And Keys.KeyCode
                Case Keys.Left, Keys.Right, Keys.Home, Keys.End, Keys.Delete, Keys.Back
                    Return True
            End Select
            Return Not dataGridViewWantsInputKey
        End Function

        ''' <summary>The typed number, without thousands separators, so the cell can parse it back.</summary>
        Public Function GetEditingControlFormattedValue(context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
            ValidateEditText()
            Return Value.ToString()
        End Function

        Public Sub PrepareEditingControlForEdit(selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
            If selectAll Then [Select](0, Text.Length)
        End Sub

        ''' <summary>Set when an edit starts: the first key typed replaces the whole number.</summary>
        Friend mblnFresh As Boolean

        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            If mblnFresh Then [Select](0, Text.Length)
            mblnFresh = False
            MyBase.OnKeyPress(e)
        End Sub

        ''' <summary>Mono raises no DoubleClick from the box inside: the second click of a pair is one.</summary>
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Clicks = 2 Then OnDoubleClick(e)
        End Sub

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            EditingControlValueChanged = True
            EditingControlDataGridView?.NotifyCurrentCellDirty(True)
        End Sub
    End Class

    ''' <summary>The cells of one record.</summary>
    Public Class Template
        Public ReadOnly Property Cells As New List(Of Cell)
    End Class

    Public Class CellPosition
        Public ReadOnly Property RowIndex As Integer
        Public ReadOnly Property CellName As String
        Public Sub New(ByVal intRowIndex As Integer, ByVal strCellName As String)
            RowIndex = intRowIndex
            CellName = strCellName
        End Sub
    End Class

    Public Class Row
        Public ReadOnly Property Index As Integer
        Public ReadOnly Property Cells As New List(Of Cell)
        Friend Sub New(ByVal intIndex As Integer)
            Index = intIndex
        End Sub
    End Class

    Public Class CellEventArgs
        Inherits EventArgs
        Public ReadOnly Property RowIndex As Integer
        Public ReadOnly Property CellName As String
        Friend Sub New(ByVal intRowIndex As Integer, ByVal strCellName As String)
            RowIndex = intRowIndex
            CellName = strCellName
        End Sub
    End Class

    Public Class CellValidatingEventArgs
        Inherits CellEventArgs
        Public ReadOnly Property FormattedValue As Object
        Public Property Cancel As Boolean
        Friend Sub New(ByVal intRowIndex As Integer, ByVal strCellName As String, ByVal objValue As Object)
            MyBase.New(intRowIndex, strCellName)
            FormattedValue = objValue
        End Sub
    End Class

    Public Class EditingControlShowingEventArgs
        Inherits EventArgs
        Public ReadOnly Property Control As Control
        Friend Sub New(ByVal ctl As Control)
            Control = ctl
        End Sub
    End Class

    ''' <summary>An action a key can be registered for.</summary>
    Public MustInherit Class Action
        Public MustOverride Sub Execute(ByVal target As GcMultiRow)
    End Class

    ''' <summary>
    ''' Only MoveToNextCell is offered here, while MultiRow's SelectionActions holds many more
    ''' moves.
    ''' </summary>
    Public NotInheritable Class SelectionActions
        Public Shared ReadOnly Property MoveToNextCell As Action = New MoveToNextCellAction
        ''' <summary>The next editable cell of the row, else the first one of the next row.</summary>
        Private Class MoveToNextCellAction
            Inherits Action
            Public Overrides Sub Execute(ByVal target As GcMultiRow)
                target.subMoveToNextCell()
            End Sub
        End Class
    End Class

    Public Class ShortcutKeyManager
        Friend ReadOnly mdicKey As New Dictionary(Of Keys, Action)
        Public Sub Register(ByVal objAction As Action, ByVal key As Keys)
            mdicKey(key) = objAction
        End Sub
    End Class

    ''' <summary>The grid: a DataGridView whose columns are the template's cells.</summary>
    Public Class GcMultiRow
        Inherits UserControl
        Implements ISupportInitialize

        Public Event CellEnter As EventHandler(Of CellEventArgs)
        Public Event CellValidating As EventHandler(Of CellValidatingEventArgs)
        Public Event CellContentClick As EventHandler(Of CellEventArgs)
        Public Event EditingControlShowing As EventHandler(Of EditingControlShowingEventArgs)

        ''' <summary>
        ''' The manager starts with no keys in this stub, so only keys registered by the program
        ''' act, unlike MultiRow, whose grid comes with default shortcut keys already registered.
        ''' </summary>
        Public ReadOnly Property ShortcutKeyManager As New ShortcutKeyManager
        ''' <summary>
        ''' AllowUserToResize and AllowUserToZoom are only stored and nothing here reads them,
        ''' whereas MultiRow lets the user resize or zoom the grid by them.
        ''' </summary>
        Public Property AllowUserToResize As Boolean
        Public Property AllowUserToZoom As Boolean
        ''' <summary>
        ''' EditMode is stored but never read: the inner grid always edits on enter, whereas
        ''' MultiRow starts an edit as this mode says.
        ''' </summary>
        Public Property EditMode As EditMode = EditMode.EditOnKeystrokeOrShortcutKey

        Private WithEvents mdgv As New InnerGrid(Me)
        Private mtemplate As Template
        ''' <summary>Set while rows are added or removed from code: no validation then.</summary>
        Private mblnNoValidate As Boolean

        Public Sub New()
            With mdgv
                .Dock = DockStyle.Fill
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToResizeRows = False
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .MultiSelect = False
                ' The editing control stands at the current cell, so Home and double-click reach it.
                .EditMode = DataGridViewEditMode.EditOnEnter
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
            End With
            Controls.Add(mdgv)
        End Sub

        ''' <summary>Focused while the focus is anywhere inside (the editor, the grid), so that taking the
        ''' focus again (Focus(), the form coming back from a dialog) does not leave the cell.</summary>
        Public Overrides ReadOnly Property Focused As Boolean
            Get
                Return ContainsFocus
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public Property Template As Template
            Get
                Return mtemplate
            End Get
            Set(value As Template)
                mtemplate = value
                RowCount = 0
                mdgv.Columns.Clear()
                For Each objCell As Cell In value.Cells
                    Dim col As DataGridViewColumn = objCell.CreateColumn()
                    col.Name = objCell.Name
                    col.HeaderText = objCell.HeaderText
                    col.Width = objCell.Width
                    col.SortMode = DataGridViewColumnSortMode.NotSortable
                    If Not objCell.Editable Then col.ReadOnly = True
                    mdgv.Columns.Add(col)
                Next
            End Set
        End Property

        ''' <summary>The template cell of a column.</summary>
        Private Function fncTemplateCell(ByVal intCol As Integer) As Cell
            Return mtemplate.Cells(intCol)
        End Function

        Public Property RowCount As Integer
            Get
                Return mdgv.RowCount
            End Get
            Set(value As Integer)
                mblnNoValidate = True
                Try
                    If value = 0 Then
                        mdgv.Rows.Clear()
                    Else
                        Dim intFrom As Integer = mdgv.RowCount
                        mdgv.RowCount = value
                        For intRow As Integer = intFrom To value - 1
                            For intCol As Integer = 0 To mdgv.ColumnCount - 1
                                mdgv(intCol, intRow).Value = fncTemplateCell(intCol).DefaultValue
                            Next
                        Next
                    End If
                Finally
                    mblnNoValidate = False
                End Try
            End Set
        End Property

        Default Public ReadOnly Property Item(ByVal intRow As Integer, ByVal strCellName As String) As Cell
            Get
                Dim dgvCell As DataGridViewCell = mdgv(strCellName, intRow)
                Return fncTemplateCell(dgvCell.ColumnIndex).Bind(dgvCell)
            End Get
        End Property

        Public ReadOnly Property Rows(ByVal intRow As Integer) As Row
            Get
                Dim objRow As New Row(intRow)
                For intCol As Integer = 0 To mdgv.ColumnCount - 1
                    objRow.Cells.Add(fncTemplateCell(intCol).Bind(mdgv(intCol, intRow)))
                Next
                Return objRow
            End Get
        End Property

        Public ReadOnly Property CurrentRow As Row
            Get
                If mdgv.CurrentCell Is Nothing Then Return Nothing
                ' The Row given here has only its Index and an empty Cells list, unlike MultiRow's
                ' current row and unlike Rows(intRow) here, which fills the cells.
                Return New Row(mdgv.CurrentCell.RowIndex)
            End Get
        End Property

        Public ReadOnly Property CurrentCell As Cell
            Get
                If mdgv.CurrentCell Is Nothing Then Return Nothing
                Return fncTemplateCell(mdgv.CurrentCell.ColumnIndex).Bind(mdgv.CurrentCell)
            End Get
        End Property

        Public Property CurrentCellPosition As CellPosition
            Get
                If mdgv.CurrentCell Is Nothing Then Return Nothing
                Return New CellPosition(mdgv.CurrentCell.RowIndex, mdgv.Columns(mdgv.CurrentCell.ColumnIndex).Name)
            End Get
            Set(value As CellPosition)
                mdgv.CurrentCell = mdgv(value.CellName, value.RowIndex)
            End Set
        End Property

        Public ReadOnly Property EditingControl As Control
            Get
                Return mdgv.EditingControl
            End Get
        End Property

        Public Sub EndEdit()
            If Not mdgv.mblnInValidating Then mdgv.EndEdit()
        End Sub

        Public Property AllowUserToAddRows As Boolean
            Get
                Return mdgv.AllowUserToAddRows
            End Get
            Set(value As Boolean)
                mdgv.AllowUserToAddRows = value
            End Set
        End Property

        Public Property AllowUserToDeleteRows As Boolean
            Get
                Return mdgv.AllowUserToDeleteRows
            End Get
            Set(value As Boolean)
                mdgv.AllowUserToDeleteRows = value
            End Set
        End Property

        Public Property ScrollBars As ScrollBars
            Get
                Return mdgv.ScrollBars
            End Get
            Set(value As ScrollBars)
                mdgv.ScrollBars = value
            End Set
        End Property

        Public ReadOnly Property AlternatingRowsDefaultCellStyle As CellStyle
            Get
                Return New CellStyle(mdgv.AlternatingRowsDefaultCellStyle)
            End Get
        End Property

        ''' <summary>The first editable column at or after intCol (step intStep), or -1.</summary>
        Private Function fncEditableColumn(ByVal intCol As Integer, ByVal intStep As Integer) As Integer
            Do While intCol >= 0 AndAlso intCol < mdgv.ColumnCount
                If fncTemplateCell(intCol).Editable Then Return intCol
                intCol += intStep
            Loop
            Return -1
        End Function

        Friend Sub subMoveToNextCell()
            If mdgv.CurrentCell Is Nothing Then Exit Sub
            Dim intRow As Integer = mdgv.CurrentCell.RowIndex
            Dim intCol As Integer = fncEditableColumn(mdgv.CurrentCell.ColumnIndex + 1, 1)
            If intCol < 0 Then
                If intRow + 1 >= mdgv.RowCount Then Exit Sub
                intRow += 1
                intCol = fncEditableColumn(0, 1)
            End If
            mdgv.CurrentCell = mdgv(intCol, intRow)
        End Sub

        ''' <summary>Where a move to (intCol, intRow) lands: the nearest editable cell of that row.</summary>
        Friend Function fncEditableTarget(ByVal intCol As Integer, ByVal intFromCol As Integer) As Integer
            If intCol < 0 OrElse mtemplate Is Nothing Then Return intCol
            Dim intStep As Integer = If(intCol < intFromCol, -1, 1)
            Dim intTarget As Integer = fncEditableColumn(intCol, intStep)
            If intTarget < 0 Then intTarget = fncEditableColumn(intCol, -intStep)
            Return intTarget
        End Function

        Private Sub mdgv_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles mdgv.CellEnter
            RaiseEvent CellEnter(Me, New CellEventArgs(e.RowIndex, mdgv.Columns(e.ColumnIndex).Name))
        End Sub

        Private Sub mdgv_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles mdgv.CellValidating
            If mblnNoValidate OrElse e.RowIndex < 0 OrElse e.RowIndex >= mdgv.RowCount Then Exit Sub
            If Not fncTemplateCell(e.ColumnIndex).Editable Then Exit Sub
            Dim args As New CellValidatingEventArgs(e.RowIndex, mdgv.Columns(e.ColumnIndex).Name, e.FormattedValue)
            mdgv.mblnInValidating = True
            Try
                RaiseEvent CellValidating(Me, args)
            Finally
                mdgv.mblnInValidating = False
            End Try
            e.Cancel = args.Cancel
        End Sub

        Private Sub mdgv_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles mdgv.CellContentClick
            If e.RowIndex >= 0 Then RaiseEvent CellContentClick(Me, New CellEventArgs(e.RowIndex, mdgv.Columns(e.ColumnIndex).Name))
        End Sub

        Private Sub mdgv_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles mdgv.EditingControlShowing
            RaiseEvent EditingControlShowing(Me, New EditingControlShowingEventArgs(e.Control))
        End Sub

        ''' <summary>The DataGridView inside: registered keys, and only editable cells become current.</summary>
        Private Class InnerGrid
            Inherits DataGridView
            Private mgrid As GcMultiRow
            Friend mblnInValidating As Boolean
            Public Sub New(ByVal grid As GcMultiRow)
                mgrid = grid
            End Sub

            Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
                Dim objAction As Action = Nothing
                If mgrid.ShortcutKeyManager.mdicKey.TryGetValue(keyData, objAction) Then
                    objAction.Execute(mgrid)
                    Return True
                End If
                Return MyBase.ProcessDialogKey(keyData)
            End Function

            Protected Overrides Function ProcessDataGridViewKey(e As KeyEventArgs) As Boolean
                Dim objAction As Action = Nothing
                If mgrid.ShortcutKeyManager.mdicKey.TryGetValue(e.KeyData, objAction) Then
                    objAction.Execute(mgrid)
                    Return True
                End If
                ' Mono hands the editor's keys to the grid too: a key the editor wants (Home…) is its alone.
                Dim ctl As IDataGridViewEditingControl = TryCast(EditingControl, IDataGridViewEditingControl)
                If ctl IsNot Nothing AndAlso ctl.EditingControlWantsInputKey(e.KeyData, True) Then Return False
                Return MyBase.ProcessDataGridViewKey(e)
            End Function

            Protected Overrides Function SetCurrentCellAddressCore(columnIndex As Integer, rowIndex As Integer, setAnchorCellAddress As Boolean,
                                                                   validateCurrentCell As Boolean, throughMouseClick As Boolean) As Boolean
                Dim intFrom As Integer = If(CurrentCell Is Nothing, 0, CurrentCell.ColumnIndex)
                Dim intCol As Integer = mgrid.fncEditableTarget(columnIndex, intFrom)
                If intCol < 0 AndAlso columnIndex >= 0 Then Return False
                Return MyBase.SetCurrentCellAddressCore(intCol, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick)
            End Function
        End Class
    End Class
End Namespace
