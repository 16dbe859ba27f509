' Stand-in for Infragistics.Win.UltraWinGrid: UltraGrid on a WinForms DataGridView, with the layout,
' band, column, row and cell objects and the events the forms use.
Namespace Infragistics.Win.UltraWinGrid

    Public Enum ScrollStyle
        [Default]
        Immediate
    End Enum
    Public Enum ScrollBounds
        [Default]
        ScrollToFill
    End Enum
    Public Enum SelectType
        [Default]
        None
        [Single]
        Extended
    End Enum
    Public Enum HeaderClickAction
        [Default]
        [Select]
        SortSingle
        SortMulti
    End Enum
    Public Enum CellClickAction
        [Default]
        Edit
        EditAndSelectText
        RowSelect
        CellSelect
    End Enum
    Public Enum AutoFitStyle
        None
        ResizeAllColumns
        ExtendLastColumn
    End Enum
    Public Enum AllowAddNew
        [Default]
        No
        Yes
    End Enum
    Public Enum Scrollbars
        [Default]
        None
        Horizontal
        Vertical
        Both
        Automatic
    End Enum
    Public Enum ViewStyleBand
        [Default]
        Horizontal
        OutlookGroupBy
    End Enum
    Public Enum SortIndicator
        [Default]
        None
        Disabled
    End Enum
    Public Enum HeaderCheckBoxVisibility
        [Default]
        Never
        Always
    End Enum
    Public Enum ColumnStyle
        [Default]
        CheckBox
    End Enum
    Public Enum Activation
        AllowEdit
        ActivateOnly
        NoEdit
        Disabled
    End Enum

    Public Class GroupByBox
        Public Property Appearance As New Appearance()
        Public Property BandLabelAppearance As New Appearance()
        Public Property PromptAppearance As New Appearance()
        Public Property BorderStyle As UIElementBorderStyle
        Public Property Hidden As Boolean
    End Class

    Public Class UltraGridOverride
        Public Property ActiveCellAppearance As New Appearance()
        Public Property ActiveRowAppearance As New Appearance()
        Public Property CardAreaAppearance As New Appearance()
        Public Property CellAppearance As New Appearance()
        Public Property GroupByRowAppearance As New Appearance()
        Public Property HeaderAppearance As New Appearance()
        Public Property RowAppearance As New Appearance()
        Public Property TemplateAddRowAppearance As New Appearance()
        Public Property AllowAddNew As AllowAddNew
        Public Property AllowDelete As DefaultableBoolean
        Public Property AllowUpdate As DefaultableBoolean
        Public Property BorderStyleCell As UIElementBorderStyle
        Public Property BorderStyleRow As UIElementBorderStyle
        Public Property CellClickAction As CellClickAction
        Public Property CellPadding As Integer
        Public Property HeaderClickAction As HeaderClickAction
        Public Property HeaderStyle As HeaderStyle
        Public Property MinRowHeight As Integer
        Public Property RowSelectors As DefaultableBoolean
        Public Property SelectTypeCell As SelectType
        Public Property SelectTypeCol As SelectType
        Public Property SelectTypeRow As SelectType
    End Class

    Public Class UltraGridColumn
        Friend Property Band As UltraGridBand
        Public ReadOnly Property Key As String
        Public ReadOnly Property Index As Integer
        Private m_blnHidden As Boolean
        Private m_intWidth As Integer = -1
        Private m_strFormat As String = ""
        Private m_blnMultiLine As DefaultableBoolean

        Friend Sub New(objBand As UltraGridBand, strKey As String, intIndex As Integer)
            Band = objBand : Key = strKey : Index = intIndex
        End Sub

        Public Property Header As New ColumnHeader()
        Public Property MinWidth As Integer
        Public Property MaxWidth As Integer
        Public Property Style As ColumnStyle
        Public Property DataType As Type = GetType(String)
        Private m_objActivation As Activation = Activation.AllowEdit
        Private m_blnActivationSet As Boolean

        Public Property CellActivation As Activation
            Get
                Return m_objActivation
            End Get
            Set(value As Activation)
                m_objActivation = value
                m_blnActivationSet = True
                Apply()
            End Set
        End Property
        Public Property SortIndicator As SortIndicator
        Public Property HeaderCheckBoxVisibility As HeaderCheckBoxVisibility
        Public Property CellAppearance As New Appearance()

        Public Property Hidden As Boolean
            Get
                Return m_blnHidden
            End Get
            Set(value As Boolean)
                m_blnHidden = value
                Apply()
            End Set
        End Property

        Public Property Width As Integer
            Get
                Dim c = GridColumn()
                Return If(c Is Nothing, m_intWidth, c.Width)
            End Get
            Set(value As Integer)
                m_intWidth = value
                Apply()
            End Set
        End Property

        Public Property Format As String
            Get
                Return m_strFormat
            End Get
            Set(value As String)
                m_strFormat = value
                Apply()
            End Set
        End Property

        Public Property CellMultiLine As DefaultableBoolean
            Get
                Return m_blnMultiLine
            End Get
            Set(value As DefaultableBoolean)
                m_blnMultiLine = value
                Apply()
            End Set
        End Property

        Friend Function GridColumn() As DataGridViewColumn
            Dim dgv = Band.Grid.Inner
            If Key <> "" AndAlso dgv.Columns.Contains(Key) Then Return dgv.Columns(Key)
            If Key = "" AndAlso Index < dgv.Columns.Count Then Return dgv.Columns(Index)
            Return Nothing
        End Function

        ''' <summary>Puts the settings on the grid's column, once the data has made it.</summary>
        Friend Sub Apply()
            Dim c = GridColumn()
            If c Is Nothing Then Return
            c.Visible = Not m_blnHidden
            ' Mono's grid keeps the current cell (the first, made current as the data was bound) in a
            ' column that is hidden, its edit box over the next column: the row's first shown cell is
            ' current instead, not in edit.
            Dim dgv = Band.Grid.Inner
            If m_blnHidden AndAlso dgv.CurrentCell IsNot Nothing AndAlso dgv.CurrentCell.ColumnIndex = c.Index Then
                Dim intShown = Band.Grid.FirstShownColumn()
                dgv.CurrentCell = If(intShown < 0, Nothing, dgv.CurrentRow.Cells(intShown))
                dgv.EndEdit()
            End If
            If m_intWidth >= 0 Then c.Width = Math.Max(If(MinWidth > 0, MinWidth, 2), If(MaxWidth > 0, Math.Min(MaxWidth, m_intWidth), m_intWidth))
            c.DefaultCellStyle.Format = m_strFormat
            If m_blnMultiLine = DefaultableBoolean.True Then c.DefaultCellStyle.WrapMode = DataGridViewTriState.True
            If Header.Caption <> "" Then c.HeaderText = Header.Caption
            ' Cells are edited where the column allows it and the layout does not forbid updates.
            c.ReadOnly = Not (m_objActivation = Activation.AllowEdit AndAlso (m_blnActivationSet OrElse Band.Grid.DisplayLayout.Override.AllowUpdate <> DefaultableBoolean.False))
            ' Mono's grid finds a clicked cell by the column's index, not its display position, so the
            ' added check column is moved to its place.
            If TypeOf c Is DataGridViewCheckBoxColumn AndAlso Not c.IsDataBound AndAlso c.Index <> Header.VisiblePosition Then
                dgv.Columns.Remove(c)
                dgv.Columns.Insert(Math.Min(Header.VisiblePosition, dgv.Columns.Count), c)
            End If
            If Header.VisiblePosition > 0 OrElse TypeOf c Is DataGridViewCheckBoxColumn Then c.DisplayIndex = Math.Min(Header.VisiblePosition, Band.Grid.Inner.Columns.Count - 1)
            CellAppearance.ApplyTo(c.DefaultCellStyle)
        End Sub
    End Class

    Public Class ColumnHeader
        Public Property Caption As String = ""
        Public Property VisiblePosition As Integer
        Public Property CheckBoxVisibility As HeaderCheckBoxVisibility
    End Class

    Public Class ColumnEnumerator
        Implements IEnumerator
        Private ReadOnly m_lst As List(Of UltraGridColumn)
        Private m_intPos As Integer = -1
        Friend Sub New(lst As List(Of UltraGridColumn))
            m_lst = lst
        End Sub
        Public ReadOnly Property Current As UltraGridColumn
            Get
                Return m_lst(m_intPos)
            End Get
        End Property
        Private ReadOnly Property CurrentObject As Object Implements IEnumerator.Current
            Get
                Return Current
            End Get
        End Property
        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            m_intPos += 1
            Return m_intPos < m_lst.Count
        End Function
        Public Sub Reset() Implements IEnumerator.Reset
            m_intPos = -1
        End Sub
    End Class

    ''' <summary>Columns by index or key. Settings made before data is bound are kept and applied when it is.</summary>
    Public Class ColumnsCollection
        Implements IEnumerable
        Private ReadOnly m_objBand As UltraGridBand
        Private ReadOnly m_dicByKey As New Dictionary(Of String, UltraGridColumn)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly m_dicByIndex As New Dictionary(Of Integer, UltraGridColumn)

        Friend Sub New(objBand As UltraGridBand)
            m_objBand = objBand
        End Sub

        Default Public ReadOnly Property Item(objKey As Object) As UltraGridColumn
            Get
                If TypeOf objKey Is String Then
                    Dim strKey = CStr(objKey)
                    If Not m_dicByKey.ContainsKey(strKey) Then
                        Dim dgv = m_objBand.Grid.Inner
                        If dgv.Columns.Count > 0 AndAlso Not dgv.Columns.Contains(strKey) Then Throw New ArgumentException("Key not found: '" & strKey & "'")
                        m_dicByKey(strKey) = New UltraGridColumn(m_objBand, strKey, If(dgv.Columns.Contains(strKey), dgv.Columns(strKey).Index, -1))
                    End If
                    Return m_dicByKey(strKey)
                End If
                Dim intIndex = CInt(objKey)
                Dim dgvCols = m_objBand.Grid.Inner.Columns
                If intIndex < dgvCols.Count Then Return Item(dgvCols(intIndex).Name)
                If Not m_dicByIndex.ContainsKey(intIndex) Then m_dicByIndex(intIndex) = New UltraGridColumn(m_objBand, "", intIndex)
                Return m_dicByIndex(intIndex)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return m_objBand.Grid.Inner.Columns.Count
            End Get
        End Property

        ''' <summary>Adds an unbound check box column and returns it.</summary>
        Public Function Add(strKey As String) As UltraGridColumn
            Dim dgv = m_objBand.Grid.Inner
            Dim c As New DataGridViewCheckBoxColumn() With {.Name = strKey, .HeaderText = "", .ValueType = GetType(Boolean), .FalseValue = False, .TrueValue = True}
            dgv.Columns.Add(c)
            For Each r As DataGridViewRow In dgv.Rows
                r.Cells(c.Index).Value = False
            Next
            Dim objColumn = Item(strKey)
            objColumn.DataType = GetType(Boolean)
            Return objColumn
        End Function

        Public Function Exists(strKey As String) As Boolean
            Return m_objBand.Grid.Inner.Columns.Contains(strKey)
        End Function

        Public Shadows Function GetEnumerator() As ColumnEnumerator
            Return New ColumnEnumerator(m_objBand.Grid.Inner.Columns.Cast(Of DataGridViewColumn).Select(Function(c) Item(c.Name)).ToList())
        End Function

        Private Function GetEnumeratorObject() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function

        ''' <summary>Settings made by index before binding now belong to the bound columns.</summary>
        Friend Sub ApplyAll()
            Dim dgv = m_objBand.Grid.Inner
            For Each kv In m_dicByIndex.ToList()
                If kv.Key < dgv.Columns.Count Then
                    kv.Value.Apply()
                End If
            Next
            For Each c In m_dicByKey.Values
                c.Apply()
            Next
        End Sub
    End Class

    Public Class UltraGridBand
        Friend ReadOnly Grid As UltraGrid
        Public ReadOnly Property Index As Integer
        Public ReadOnly Property Columns As ColumnsCollection
        Public Property Override As New UltraGridOverride()
        Friend Sub New(objGrid As UltraGrid, intIndex As Integer)
            Grid = objGrid : Index = intIndex
            Columns = New ColumnsCollection(Me)
        End Sub
    End Class

    Public Class BandsCollection
        Private ReadOnly m_lst As New List(Of UltraGridBand)
        Friend Sub New(objGrid As UltraGrid)
            m_lst.Add(New UltraGridBand(objGrid, 0))
        End Sub
        Default Public ReadOnly Property Item(intIndex As Integer) As UltraGridBand
            Get
                Return m_lst(intIndex)
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return m_lst.Count
            End Get
        End Property
    End Class

    Public Class UltraGridLayout
        Friend ReadOnly Grid As UltraGrid
        Public ReadOnly Property Bands As BandsCollection
        Public Property Override As New UltraGridOverride()
        Public Property GroupByBox As New GroupByBox()
        Public Property Appearance As New Appearance()
        Public Property AutoFitStyle As AutoFitStyle
        Public Property BorderStyle As UIElementBorderStyle
        Public Property CaptionVisible As DefaultableBoolean
        Public Property MaxColScrollRegions As Integer
        Public Property MaxRowScrollRegions As Integer
        Public Property ScrollBounds As ScrollBounds
        Public Property ScrollStyle As ScrollStyle
        Public Property Scrollbars As Scrollbars
        Public Property ViewStyleBand As ViewStyleBand
        Friend Sub New(objGrid As UltraGrid)
            Grid = objGrid
            Bands = New BandsCollection(objGrid)
        End Sub
    End Class

    Public Class UltraGridCell
        Public ReadOnly Property Row As UltraGridRow
        Public ReadOnly Property Column As UltraGridColumn
        Friend Sub New(objRow As UltraGridRow, objColumn As UltraGridColumn)
            Row = objRow : Column = objColumn
        End Sub
        Private Function GridCell() As DataGridViewCell
            Return Row.GridRow.Cells(Column.GridColumn().Index)
        End Function
        Public Property Value As Object
            Get
                Return GridCell().Value
            End Get
            Set(value As Object)
                GridCell().Value = value
            End Set
        End Property
        Public ReadOnly Property Text As String
            Get
                Return GridCell().FormattedValue & ""
            End Get
        End Property
        Public Property Appearance As New Appearance()
    End Class

    Public Class CellsCollection
        Private ReadOnly m_objRow As UltraGridRow
        Friend Sub New(objRow As UltraGridRow)
            m_objRow = objRow
        End Sub
        Default Public ReadOnly Property Item(objKey As Object) As UltraGridCell
            Get
                Return New UltraGridCell(m_objRow, m_objRow.Band.Columns(objKey))
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return m_objRow.GridRow.Cells.Count
            End Get
        End Property
    End Class

    Public Class UltraGridRow
        Friend ReadOnly Grid As UltraGrid
        Friend ReadOnly GridRow As DataGridViewRow
        Friend Sub New(objGrid As UltraGrid, objRow As DataGridViewRow)
            Grid = objGrid : GridRow = objRow
        End Sub
        Public ReadOnly Property Band As UltraGridBand
            Get
                Return Grid.DisplayLayout.Bands(0)
            End Get
        End Property
        Public ReadOnly Property Cells As New CellsCollection(Me)
        Public ReadOnly Property Index As Integer
            Get
                Return GridRow.Index
            End Get
        End Property
        ''' <summary>Index of the row in the bound list.</summary>
        Public ReadOnly Property ListIndex As Integer
            Get
                Dim cm = TryCast(Grid.BindingContext(Grid.Inner.DataSource, Grid.Inner.DataMember), CurrencyManager)
                If cm IsNot Nothing AndAlso GridRow.DataBoundItem IsNot Nothing Then Return cm.List.IndexOf(GridRow.DataBoundItem)
                Return GridRow.Index
            End Get
        End Property
        Public ReadOnly Property ListObject As Object
            Get
                Return GridRow.DataBoundItem
            End Get
        End Property
        Public ReadOnly Property HiddenResolved As Boolean
            Get
                Return Not GridRow.Visible
            End Get
        End Property
        Public Property Hidden As Boolean
            Get
                Return Not GridRow.Visible
            End Get
            Set(value As Boolean)
                GridRow.Visible = Not value
            End Set
        End Property
        Public Property Selected As Boolean
            Get
                Return GridRow.Selected
            End Get
            Set(value As Boolean)
                GridRow.Selected = value
            End Set
        End Property
        Public ReadOnly Property Appearance As New RowAppearance(Me)
        Public Sub Activate()
            Grid.ActiveRow = Me
        End Sub
        Public Property Activated As Boolean
            Get
                Dim objActive = Grid.ActiveRow
                Return objActive IsNot Nothing AndAlso objActive.Index = Index
            End Get
            Set(value As Boolean)
                If value Then Activate()
            End Set
        End Property
        Public Sub Delete(blnDisplayPrompt As Boolean)
            ' A bound row goes from its data, so the grid's other rows keep their own values.
            If TypeOf GridRow.DataBoundItem Is DataRowView Then
                CType(GridRow.DataBoundItem, DataRowView).Delete()
            Else
                Grid.Inner.Rows.Remove(GridRow)
            End If
        End Sub
        Public Sub Refresh()
            Grid.Inner.InvalidateRow(GridRow.Index)
        End Sub
    End Class

    ''' <summary>A row's colours, written straight to the grid row's style.</summary>
    Public Class RowAppearance
        Private ReadOnly m_objRow As UltraGridRow
        Friend Sub New(objRow As UltraGridRow)
            m_objRow = objRow
        End Sub
        Public Property BackColor As Color
            Get
                Return m_objRow.GridRow.DefaultCellStyle.BackColor
            End Get
            Set(value As Color)
                m_objRow.GridRow.DefaultCellStyle.BackColor = value
            End Set
        End Property
        Public Property ForeColor As Color
            Get
                Return m_objRow.GridRow.DefaultCellStyle.ForeColor
            End Get
            Set(value As Color)
                m_objRow.GridRow.DefaultCellStyle.ForeColor = value
            End Set
        End Property
    End Class

    Public Class RowsCollection
        Implements IEnumerable(Of UltraGridRow)
        Private ReadOnly m_objGrid As UltraGrid
        Friend Sub New(objGrid As UltraGrid)
            m_objGrid = objGrid
        End Sub
        Default Public ReadOnly Property Item(intIndex As Integer) As UltraGridRow
            Get
                Return New UltraGridRow(m_objGrid, m_objGrid.Inner.Rows(intIndex))
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return m_objGrid.Inner.Rows.Count
            End Get
        End Property
        Public ReadOnly Property VisibleRowCount As Integer
            Get
                Return m_objGrid.Inner.Rows.GetRowCount(DataGridViewElementStates.Visible)
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator(Of UltraGridRow) Implements IEnumerable(Of UltraGridRow).GetEnumerator
            Return Enumerable.Range(0, Count).Select(Function(i) Item(i)).GetEnumerator()
        End Function
        Private Function GetEnumeratorObject() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class SelectedRowsCollection
        Implements IEnumerable
        Private ReadOnly m_objGrid As UltraGrid
        Friend Sub New(objGrid As UltraGrid)
            m_objGrid = objGrid
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return m_objGrid.Inner.SelectedRows.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(intIndex As Integer) As UltraGridRow
            Get
                Return New UltraGridRow(m_objGrid, m_objGrid.Inner.SelectedRows(intIndex))
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Enumerable.Range(0, Count).Select(Function(i) Item(i)).GetEnumerator()
        End Function
    End Class

    Public Class Selected
        Public ReadOnly Property Rows As SelectedRowsCollection
        Friend Sub New(objGrid As UltraGrid)
            Rows = New SelectedRowsCollection(objGrid)
        End Sub
    End Class

    Public Class InitializeLayoutEventArgs
        Inherits EventArgs
        Public ReadOnly Property Layout As UltraGridLayout
        Public Sub New(objLayout As UltraGridLayout)
            Layout = objLayout
        End Sub
    End Class

    Public Class InitializeRowEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row As UltraGridRow
        Public ReadOnly Property ReInitialize As Boolean
        Public Sub New(objRow As UltraGridRow, blnReInitialize As Boolean)
            Row = objRow : ReInitialize = blnReInitialize
        End Sub
    End Class

    Public Class CellEventArgs
        Inherits EventArgs
        Public ReadOnly Property Cell As UltraGridCell
        Public Sub New(objCell As UltraGridCell)
            Cell = objCell
        End Sub
    End Class

    Public Class ClickCellEventArgs
        Inherits CellEventArgs
        Public Sub New(objCell As UltraGridCell)
            MyBase.New(objCell)
        End Sub
    End Class

    Public Delegate Sub InitializeLayoutEventHandler(sender As Object, e As InitializeLayoutEventArgs)
    Public Delegate Sub InitializeRowEventHandler(sender As Object, e As InitializeRowEventArgs)
    Public Delegate Sub ClickCellEventHandler(sender As Object, e As ClickCellEventArgs)

    ''' <summary>
    ''' The grid: binding a DataTable (or DataView) shows its rows, raises InitializeLayout once and
    ''' InitializeRow for every row; clicking a cell makes its row active and raises ClickCell and
    ''' AfterRowActivate with that row.
    ''' </summary>
    Public Class UltraGrid
        Inherits UserControl
        Implements ComponentModel.ISupportInitialize

        Friend ReadOnly Inner As New DataGridView()
        Private m_objDataSource As Object
        Private m_strDataMember As String = ""

        Public ReadOnly Property DisplayLayout As UltraGridLayout
        Public ReadOnly Property Rows As RowsCollection
        Public ReadOnly Property Selected As Selected
        Public Property CreationFilter As IUIElementCreationFilter
        Public Property UseOsThemes As DefaultableBoolean
        Public Property SyncWithCurrencyManager As Boolean = True
        Public Property UpdateMode As Integer

        Public Event InitializeLayout As InitializeLayoutEventHandler
        Public Event InitializeRow As InitializeRowEventHandler
        Public Event ClickCell As ClickCellEventHandler
        Public Event AfterRowActivate As EventHandler
        Public Event DoubleClickRow As EventHandler

        Public Sub New()
            DisplayLayout = New UltraGridLayout(Me)
            Rows = New RowsCollection(Me)
            Selected = New Selected(Me)
            With Inner
                .Dock = DockStyle.Fill
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .RowHeadersVisible = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .MultiSelect = False
                .ReadOnly = False
                .EditMode = DataGridViewEditMode.EditOnEnter
                .AutoGenerateColumns = True
            End With
            Controls.Add(Inner)
            AddHandler Inner.DataBindingComplete, AddressOf OnBound
            AddHandler Inner.CellClick, AddressOf OnCellClick
            AddHandler Inner.CellDoubleClick, Sub(s, e) If e.RowIndex >= 0 Then RaiseEvent DoubleClickRow(Me, EventArgs.Empty)
            AddHandler Inner.Click, Sub(s, e) OnClick(e)
        End Sub

        Public Property DataSource As Object
            Get
                Return m_objDataSource
            End Get
            Set(value As Object)
                m_objDataSource = value
                Inner.DataMember = ""
                Inner.DataSource = value
                If value IsNot Nothing AndAlso m_strDataMember <> "" Then Inner.DataMember = m_strDataMember
                If Not IsHandleCreated Then OnBound(Inner, Nothing)
            End Set
        End Property

        Public Property DataMember As String
            Get
                Return m_strDataMember
            End Get
            Set(value As String)
                m_strDataMember = value
                If m_objDataSource IsNot Nothing Then Inner.DataMember = value
            End Set
        End Property

        Public Sub SetDataBinding(objDataSource As Object, strDataMember As String)
            m_strDataMember = If(strDataMember, "")
            DataSource = objDataSource
        End Sub

        Private m_blnBinding As Boolean

        Private Sub OnBound(sender As Object, e As DataGridViewBindingCompleteEventArgs)
            If m_blnBinding Then Return
            m_blnBinding = True
            Try
                If Inner.DataSource IsNot Nothing AndAlso Inner.Columns.Count = 0 AndAlso Not IsHandleCreated Then
                    ' Without a handle the grid makes its columns only when it is shown: make them now.
                    Inner.BindingContext = If(BindingContext, New BindingContext())
                End If
                RaiseEvent InitializeLayout(Me, New InitializeLayoutEventArgs(DisplayLayout))
                DisplayLayout.Bands(0).Columns.ApplyAll()
                If DisplayLayout.AutoFitStyle = AutoFitStyle.ResizeAllColumns Then Inner.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
                DisplayLayout.Override.RowAppearance.ApplyTo(Inner.RowsDefaultCellStyle)
                DisplayLayout.Override.CellAppearance.ApplyTo(Inner.DefaultCellStyle)
                Inner.DefaultCellStyle.SelectionBackColor = If(DisplayLayout.Override.ActiveRowAppearance.BackColor <> Color.Empty, DisplayLayout.Override.ActiveRowAppearance.BackColor, SystemColors.Highlight)
                Inner.DefaultCellStyle.SelectionForeColor = If(DisplayLayout.Override.ActiveRowAppearance.ForeColor <> Color.Empty, DisplayLayout.Override.ActiveRowAppearance.ForeColor, SystemColors.HighlightText)
                If DisplayLayout.Bands(0).Override.MinRowHeight > 0 Then
                    Inner.RowTemplate.Height = DisplayLayout.Bands(0).Override.MinRowHeight
                    For Each r As DataGridViewRow In Inner.Rows
                        r.Height = Inner.RowTemplate.Height
                    Next
                End If
                For i = 0 To Inner.Rows.Count - 1
                    RaiseEvent InitializeRow(Me, New InitializeRowEventArgs(New UltraGridRow(Me, Inner.Rows(i)), False))
                Next
                Inner.ClearSelection()
            Finally
                m_blnBinding = False
            End Try
        End Sub

        Private Sub OnCellClick(sender As Object, e As DataGridViewCellEventArgs)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim objRow As New UltraGridRow(Me, Inner.Rows(e.RowIndex))
            ActiveRow = objRow
            RaiseEvent ClickCell(Me, New ClickCellEventArgs(New UltraGridCell(objRow, DisplayLayout.Bands(0).Columns(Inner.Columns(e.ColumnIndex).Name))))
        End Sub

        ''' <summary>The row the user last clicked or the code activated; Nothing when there is none.</summary>
        Public Property ActiveRow As UltraGridRow
            Get
                If Inner.CurrentRow Is Nothing OrElse Inner.SelectedRows.Count = 0 Then Return Nothing
                Return New UltraGridRow(Me, Inner.CurrentRow)
            End Get
            Set(value As UltraGridRow)
                If value Is Nothing Then
                    Inner.ClearSelection()
                    Return
                End If
                Dim intCol = FirstShownColumn()
                If intCol >= 0 Then Inner.CurrentCell = Inner.Rows(value.Index).Cells(intCol)
                Inner.ClearSelection()
                Inner.Rows(value.Index).Selected = True
                RaiseEvent AfterRowActivate(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>Index of the first shown column; -1 when none is shown.</summary>
        Friend Function FirstShownColumn() As Integer
            Return Inner.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).Select(Function(c) c.Index).DefaultIfEmpty(-1).First()
        End Function

        ''' <summary>Binds the data source again, so the layout and row events run anew.</summary>
        Public Sub DataBind()
            DataSource = m_objDataSource
        End Sub

        ''' <summary>Designer initialisation brackets; the grid needs nothing done in them.</summary>
        Public Sub BeginInit() Implements ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ComponentModel.ISupportInitialize.EndInit
        End Sub

        Public Sub UpdateData()
            Inner.EndEdit()
        End Sub

        Public Overrides Sub Refresh()
            MyBase.Refresh()
            Inner.Refresh()
        End Sub
    End Class

End Namespace
