' Holds a strongly typed ADO.NET table of carton detail records, together with its typed row and
' event-argument classes. The table class builds twelve columns in a fixed order. Both the
' column-value overload of AddCartonDetailsRow and InitVars rely on that order. NewRowFromBuilder
' makes every row the base table creates a typed row, which caches its owning table so its
' properties can reach that table's column fields. Nullable columns get paired Is...Null and
' Set...Null methods, and their getters wrap a failed cast, such as reading DBNull, in
' StrongTypingException. Add, change and delete notifications from the base DataTable are raised
' again as typed events that carry the typed row and its DataRowAction.
Partial Friend NotInheritable Class clsDbPCSCartonDetails

    Partial Friend Class clsDtPCSCartonDetails

        Inherits TypedTableBase(Of clsDrPCSCartonDetails)

        ''' <summary>
        ''' Casts the base row to the typed row class. The index goes straight to Rows, so anything
        ''' outside 0 to Count - 1 throws there instead of returning Nothing; for example, with
        ''' three rows Item(2) is the last row and Item(3) fails.
        ''' </summary>
        Default Overloads ReadOnly Property Item(ByVal index As Integer) As clsDrPCSCartonDetails
            Get
                Return CType(Rows(index), clsDrPCSCartonDetails)
            End Get
        End Property

        ''' <summary>
        ''' Counts every entry in Rows. Rows that were loaded or accepted and are then marked
        ''' Deleted stay counted until their changes are accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Takes a row made by NewCartonDetailsRow. Rows.Add rejects a row that already sits in
        ''' this table or belongs to another table.
        ''' </summary>
        Public Overloads Sub AddCartonDetailsRow(ByVal row As clsDrPCSCartonDetails)
            Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Builds and appends a row in one call. Arguments map to columns by position, so the
        ''' parameter order must stay identical to the Columns.Add order in InitClass.
        ''' </summary>
        Public Overloads Function AddCartonDetailsRow(ByVal CartonDetailsID As System.Guid, ByVal CartonDate As Date, ByVal [Operator] As Integer, ByVal Machine As String, ByVal ProductCode As String, ByVal CartonCurrentQuantity As Integer, ByVal CartonCurrentWeight As Decimal, ByVal CartonTotalQuantity As Integer, ByVal CartonTotalWeight As Decimal, ByVal CartonExpDate As Date, ByVal CartonID As Long, ByVal PaketID As Long) As clsDrPCSCartonDetails
            Dim rowclsDrPCSCartonDetails As clsDrPCSCartonDetails = CType(NewRow(), clsDrPCSCartonDetails)
            ' Index 0 holds CartonDetailsID and index 11 holds PaketID, matching the twelve
            ' columns InitClass adds in that order. Supplying more values than there are columns
            ' makes the ItemArray assignment throw.
            Dim columnValuesArray() As Object = New Object() {CartonDetailsID, CartonDate, [Operator], Machine, ProductCode, CartonCurrentQuantity, CartonCurrentWeight, CartonTotalQuantity, CartonTotalWeight, CartonExpDate, CartonID, PaketID}
            ' Values are filled in while the row is still detached, so the Add below raises one
            ' Add notification with the row already complete. Each value is converted to its
            ' column type here, and a value that cannot be converted throws before the row enters
            ' the table.
            rowclsDrPCSCartonDetails.ItemArray = columnValuesArray
            Rows.Add(rowclsDrPCSCartonDetails)
            Return rowclsDrPCSCartonDetails
        End Function

        ''' <summary>
        ''' MyBase.Clone creates the empty copy through CreateInstance and copies the schema.
        ''' InitVars then points the cached column fields at the copy's own columns, so typed
        ''' accessors on the clone resolve against its columns rather than this table's.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtPCSCartonDetails = CType(MyBase.Clone, clsDtPCSCartonDetails)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Returning the typed class is what lets the base Clone produce a clsDtPCSCartonDetails,
        ''' so the cast in Clone succeeds.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtPCSCartonDetails()
        End Function

        ''' <summary>
        ''' Looks each column field up again by name. The names must match the ones given in
        ''' InitClass, because the string indexer of Columns returns Nothing for an unknown name and
        ''' the field would then be left as Nothing.
        ''' </summary>
        Friend Sub InitVars()
            m_dcCartonDetailsID = Columns("CartonDetailsID")
            m_dcCartonDate = Columns("CartonDate")
            m_dcOperator = Columns("Operator")
            m_dcMachine = Columns("Machine")
            m_dcProductCode = Columns("ProductCode")
            m_dcCartonCurrentQuantity = Columns("CartonCurrentQuantity")
            m_dcCartonCurrentWeight = Columns("CartonCurrentWeight")
            m_dcCartonTotalQuantity = Columns("CartonTotalQuantity")
            m_dcCartonTotalWeight = Columns("CartonTotalWeight")
            m_dcCartonExpDate = Columns("CartonExpDate")
            m_dcCartonID = Columns("CartonID")
            m_dcPaketID = Columns("PaketID")
        End Sub

        ''' <summary>
        ''' Defines the schema. The Columns.Add order fixes the ItemArray positions that
        ''' AddCartonDetailsRow uses. Only CartonDetailsID refuses DBNull; every other column
        ''' accepts it, which is why the row class pairs those columns with Is...Null and Set...Null
        ''' helpers.
        ''' </summary>
        Private Sub InitClass()
            ' MappingType.Element makes XML serialization write the column as a child element of
            ' the row.
            m_dcCartonDetailsID = New DataColumn("CartonDetailsID", GetType(System.Guid), Nothing, System.Data.MappingType.Element)
            ' Required column: a row whose CartonDetailsID is DBNull is rejected when it is added
            ' or when its edit ends.
            m_dcCartonDetailsID.AllowDBNull = False
            Columns.Add(m_dcCartonDetailsID)
            m_dcCartonDate = New DataColumn("CartonDate", GetType(Date), Nothing, System.Data.MappingType.Element)
            m_dcCartonDate.AllowDBNull = True
            Columns.Add(m_dcCartonDate)
            m_dcOperator = New DataColumn("Operator", GetType(Integer), Nothing, System.Data.MappingType.Element)
            m_dcOperator.AllowDBNull = True
            Columns.Add(m_dcOperator)
            m_dcMachine = New DataColumn("Machine", GetType(String), Nothing, System.Data.MappingType.Element)
            m_dcMachine.AllowDBNull = True
            Columns.Add(m_dcMachine)
            m_dcProductCode = New DataColumn("ProductCode", GetType(String), Nothing, System.Data.MappingType.Element)
            m_dcProductCode.AllowDBNull = True
            Columns.Add(m_dcProductCode)
            m_dcCartonCurrentQuantity = New DataColumn("CartonCurrentQuantity", GetType(Integer), Nothing, System.Data.MappingType.Element)
            m_dcCartonCurrentQuantity.AllowDBNull = True
            Columns.Add(m_dcCartonCurrentQuantity)
            m_dcCartonCurrentWeight = New DataColumn("CartonCurrentWeight", GetType(Decimal), Nothing, System.Data.MappingType.Element)
            m_dcCartonCurrentWeight.AllowDBNull = True
            Columns.Add(m_dcCartonCurrentWeight)
            m_dcCartonTotalQuantity = New DataColumn("CartonTotalQuantity", GetType(Integer), Nothing, System.Data.MappingType.Element)
            m_dcCartonTotalQuantity.AllowDBNull = True
            Columns.Add(m_dcCartonTotalQuantity)
            m_dcCartonTotalWeight = New DataColumn("CartonTotalWeight", GetType(Decimal), Nothing, System.Data.MappingType.Element)
            m_dcCartonTotalWeight.AllowDBNull = True
            Columns.Add(m_dcCartonTotalWeight)
            m_dcCartonExpDate = New DataColumn("CartonExpDate", GetType(Date), Nothing, System.Data.MappingType.Element)
            m_dcCartonExpDate.AllowDBNull = True
            Columns.Add(m_dcCartonExpDate)
            m_dcCartonID = New DataColumn("CartonID", GetType(Long), Nothing, System.Data.MappingType.Element)
            m_dcCartonID.AllowDBNull = True
            Columns.Add(m_dcCartonID)
            m_dcPaketID = New DataColumn("PaketID", GetType(Long), Nothing, System.Data.MappingType.Element)
            m_dcPaketID.AllowDBNull = True
            Columns.Add(m_dcPaketID)
        End Sub

        ''' <summary>
        ''' Goes through NewRow, which calls NewRowFromBuilder, so the result is a detached typed
        ''' row. It still has to be added with AddCartonDetailsRow.
        ''' </summary>
        Public Function NewCartonDetailsRow() As clsDrPCSCartonDetails
            Return CType(NewRow(), clsDrPCSCartonDetails)
        End Function

        ''' <summary>
        ''' Factory hook the base table calls whenever it materialises a row, both for NewRow and
        ''' when rows are loaded.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrPCSCartonDetails(builder)
        End Function

        ''' <summary>
        ''' Reports the typed row class to the base table, so the arrays of rows it creates use
        ''' clsDrPCSCartonDetails.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrPCSCartonDetails)
        End Function

        ''' <summary>
        ''' The base call comes first, so generic RowChanged handlers run before the typed
        ''' CartonDetailsRowChanged handlers. Checking the event's backing field skips building the
        ''' event arguments when nothing is subscribed.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (CartonDetailsRowChangedEvent) Is Nothing) Then
                RaiseEvent CartonDetailsRowChanged(Me, New clsDtPCSCartonDetailsRowChangeEventArgs(CType(e.Row, clsDrPCSCartonDetails), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Same pattern for the notification raised before a change. The typed e.Action tells
        ''' handlers whether the change is an add, change, commit or rollback.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (CartonDetailsRowChangingEvent) Is Nothing) Then
                RaiseEvent CartonDetailsRowChanging(Me, New clsDtPCSCartonDetailsRowChangeEventArgs(CType(e.Row, clsDrPCSCartonDetails), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' By the time this runs the row's state is Deleted. Handlers reading its current values
        ''' fail and have to ask for DataRowVersion.Original instead.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (CartonDetailsRowDeletedEvent) Is Nothing) Then
                RaiseEvent CartonDetailsRowDeleted(Me, New clsDtPCSCartonDetailsRowChangeEventArgs(CType(e.Row, clsDrPCSCartonDetails), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Raised before the row is marked deleted, so handlers here can still read its current
        ''' values.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (CartonDetailsRowDeletingEvent) Is Nothing) Then
                RaiseEvent CartonDetailsRowDeleting(Me, New clsDtPCSCartonDetailsRowChangeEventArgs(CType(e.Row, clsDrPCSCartonDetails), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Rows.Remove detaches the row immediately instead of marking it Deleted as Delete does,
        ''' so no Deleted row is left behind for later change tracking. Passing a row that is not in
        ''' this table throws.
        ''' </summary>
        Public Sub RemoveCartonDetailsRow(ByVal row As clsDrPCSCartonDetails)
            Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Signature shared by the four typed row events, whose arguments carry the typed row and
        ''' its action.
        ''' </summary>
        Public Delegate Sub CartonDetailsRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtPCSCartonDetailsRowChangeEventArgs)
    End Class

    ''' <summary>
    ''' Typed row whose properties read and write cells through the column fields of the table that
    ''' created it; NewRowFromBuilder is the creator shown here.
    ''' </summary>
    Friend Class clsDrPCSCartonDetails
        Inherits DataRow

        ''' <summary>
        ''' Set once in the constructor, so each accessor reaches the column fields without casting
        ''' Table again.
        ''' </summary>
        Private m_dtCartonDetails As clsDtPCSCartonDetails

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Table is the table that supplied the builder, so this cast holds for every row
            ' created through NewRowFromBuilder.
            m_dtCartonDetails = CType(Me.Table, clsDtPCSCartonDetails)
        End Sub

        Public Property CartonDetailsID() As System.Guid
            Get
                ' The column refuses DBNull once a row is in the table. Unlike the other getters,
                ' a failed cast here is not wrapped in StrongTypingException.
                Dim r As Object = Me.Item(Me.m_dtCartonDetails.CartonDetailsIDColumn)
                If (r Is Nothing) Then
                    Return Nothing
                Else
                    Return CType(r, System.Guid)
                End If
            End Get
            Set(ByVal value As System.Guid)
                Me.Item(Me.m_dtCartonDetails.CartonDetailsIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Nullable column: when the cell holds DBNull the cast throws InvalidCastException, which
        ''' is raised again as StrongTypingException. Call IsCartonDateNull before reading.
        ''' </summary>
        Public Property CartonDate() As Date
            Get
                Try
                    Return CType(Me.Item(Me.m_dtCartonDetails.CartonDateColumn), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'CartonDate' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me.Item(Me.m_dtCartonDetails.CartonDateColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' DataRow.IsNull checks the current version of the cell for DBNull.
        ''' </summary>
        Public Function IsCartonDateNull() As Boolean
            Return Me.IsNull(Me.m_dtCartonDetails.CartonDateColumn)
        End Function

        ''' <summary>
        ''' Convert.DBNull is DBNull.Value. The setter takes a Date value type, so this method is
        ''' the only way to clear the cell.
        ''' </summary>
        Public Sub SetCartonDateNull()
            Me.Item(Me.m_dtCartonDetails.CartonDateColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same read pattern as CartonDate for the Integer Operator column; check IsOperatorNull
        ''' first.
        ''' </summary>
        Public Property [Operator]() As Integer
            Get
                Try
                    Return CType(Me.Item(Me.m_dtCartonDetails.OperatorColumn), Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'Operator' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me.Item(Me.m_dtCartonDetails.OperatorColumn) = value
            End Set
        End Property

        Public Function IsOperatorNull() As Boolean
            Return Me.IsNull(Me.m_dtCartonDetails.OperatorColumn)
        End Function

        Public Sub SetOperatorNull()
            Me.Item(Me.m_dtCartonDetails.OperatorColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same read pattern for the Machine string column; check IsMachineNull before reading.
        ''' </summary>
        Public Property Machine() As String
            Get
                Try
                    Return CType(Me.Item(Me.m_dtCartonDetails.MachineColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'Machine' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me.Item(Me.m_dtCartonDetails.MachineColumn) = value
            End Set
        End Property

        Public Function IsMachineNull() As Boolean
            Return Me.IsNull(Me.m_dtCartonDetails.MachineColumn)
        End Function

        Public Sub SetMachineNull()
            Me.Item(Me.m_dtCartonDetails.MachineColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same read pattern for ProductCode; check IsProductCodeNull before reading.
        ''' </summary>
        Public Property ProductCode() As String
            Get
                Try
                    Return CType(Me.Item(Me.m_dtCartonDetails.ProductCodeColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ProductCode' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me.Item(Me.m_dtCartonDetails.ProductCodeColumn) = value
            End Set
        End Property

        Public Function IsProductCodeNull() As Boolean
            Return Me.IsNull(Me.m_dtCartonDetails.ProductCodeColumn)
        End Function

        Public Sub SetProductCodeNull()
            Me.Item(Me.m_dtCartonDetails.ProductCodeColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Integer column; DBNull surfaces as StrongTypingException, so check
        ''' IsCartonCurrentQuantityNull first.
        ''' </summary>
        Public Property CartonCurrentQuantity() As Integer
            Get
                Try
                    Return CType(Me.Item(Me.m_dtCartonDetails.CartonCurrentQuantityColumn), Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'CartonCurrentQuantity' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me.Item(Me.m_dtCartonDetails.CartonCurrentQuantityColumn) = value
            End Set
        End Property

        Public Function IsCartonCurrentQuantityNull() As Boolean
            Return Me.IsNull(Me.m_dtCartonDetails.CartonCurrentQuantityColumn)
        End Function

        Public Sub SetCartonCurrentQuantityNull()
            Me.Item(Me.m_dtCartonDetails.CartonCurrentQuantityColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Decimal column, so stored weights keep their exact decimal digits. DBNull surfaces as
        ''' StrongTypingException.
        ''' </summary>
        Public Property CartonCurrentWeight() As Decimal
            Get
                Try
                    Return CType(Me.Item(Me.m_dtCartonDetails.CartonCurrentWeightColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'CartonCurrentWeight' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me.Item(Me.m_dtCartonDetails.CartonCurrentWeightColumn) = value
            End Set
        End Property

        Public Function IsCartonCurrentWeightNull() As Boolean
            Return Me.IsNull(Me.m_dtCartonDetails.CartonCurrentWeightColumn)
        End Function

        Public Sub SetCartonCurrentWeightNull()
            Me.Item(Me.m_dtCartonDetails.CartonCurrentWeightColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same pattern for the total quantity; the table places no rule linking it to
        ''' CartonCurrentQuantity.
        ''' </summary>
        Public Property CartonTotalQuantity() As Integer
            Get
                Try
                    Return CType(Me.Item(Me.m_dtCartonDetails.CartonTotalQuantityColumn), Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'CartonTotalQuantity' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me.Item(Me.m_dtCartonDetails.CartonTotalQuantityColumn) = value
            End Set
        End Property

        Public Function IsCartonTotalQuantityNull() As Boolean
            Return Me.IsNull(Me.m_dtCartonDetails.CartonTotalQuantityColumn)
        End Function

        Public Sub SetCartonTotalQuantityNull()
            Me.Item(Me.m_dtCartonDetails.CartonTotalQuantityColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Decimal total weight; the table places no rule linking it to CartonCurrentWeight, and
        ''' nothing here derives one from the other.
        ''' </summary>
        Public Property CartonTotalWeight() As Decimal
            Get
                Try
                    Return CType(Me.Item(Me.m_dtCartonDetails.CartonTotalWeightColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'CartonTotalWeight' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me.Item(Me.m_dtCartonDetails.CartonTotalWeightColumn) = value
            End Set
        End Property

        Public Function IsCartonTotalWeightNull() As Boolean
            Return Me.IsNull(Me.m_dtCartonDetails.CartonTotalWeightColumn)
        End Function

        Public Sub SetCartonTotalWeightNull()
            Me.Item(Me.m_dtCartonDetails.CartonTotalWeightColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same pattern as CartonDate; check IsCartonExpDateNull before reading.
        ''' </summary>
        Public Property CartonExpDate() As Date
            Get
                Try
                    Return CType(Me.Item(Me.m_dtCartonDetails.CartonExpDateColumn), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'CartonExpDate' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me.Item(Me.m_dtCartonDetails.CartonExpDateColumn) = value
            End Set
        End Property

        Public Function IsCartonExpDateNull() As Boolean
            Return Me.IsNull(Me.m_dtCartonDetails.CartonExpDateColumn)
        End Function

        Public Sub SetCartonExpDateNull()
            Me.Item(Me.m_dtCartonDetails.CartonExpDateColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Long column; check IsCartonIDNull first, because reading DBNull throws
        ''' StrongTypingException.
        ''' </summary>
        Public Property CartonID() As Long
            Get
                Try
                    Return CType(Me.Item(Me.m_dtCartonDetails.CartonIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'CartonID' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me.Item(Me.m_dtCartonDetails.CartonIDColumn) = value
            End Set
        End Property

        Public Function IsCartonIDNull() As Boolean
            Return Me.IsNull(Me.m_dtCartonDetails.CartonIDColumn)
        End Function

        Public Sub SetCartonIDNull()
            Me.Item(Me.m_dtCartonDetails.CartonIDColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Long column read the same way as CartonID; check IsPaketIDNull first.
        ''' </summary>
        Public Property PaketID() As Long
            Get
                Try
                    Return CType(Me.Item(Me.m_dtCartonDetails.PaketIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'PaketID' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me.Item(Me.m_dtCartonDetails.PaketIDColumn) = value
            End Set
        End Property

        Public Function IsPaketIDNull() As Boolean
            Return Me.IsNull(Me.m_dtCartonDetails.PaketIDColumn)
        End Function

        Public Sub SetPaketIDNull()
            Me.Item(Me.m_dtCartonDetails.PaketIDColumn) = System.Convert.DBNull
        End Sub
    End Class

    ''' <summary>
    ''' Carries the typed row and its action to the typed table events, so handlers need no cast
    ''' from DataRow.
    ''' </summary>
    Friend Class clsDtPCSCartonDetailsRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrPCSCartonDetails
        Private eventAction As DataRowAction

        ''' <summary>
        ''' Stores the same row instance the table holds, so changes made through Row affect the
        ''' table directly.
        ''' </summary>
        Public Sub New(ByVal row As clsDrPCSCartonDetails, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrPCSCartonDetails
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

End Class
