' A typed DataSet that holds one table with a Long column and a String column, plus nested typed
' row, table and event-argument classes. The dataset either builds its schema with InitClass or
' rebuilds it from a serialized XML schema, then InitVars binds the cached table and column fields
' to whatever its Tables collection holds. The table creates typed rows through NewRowFromBuilder,
' and each row reads its values through the table's cached column fields, so those fields must be
' bound before rows are used. Row notifications from the base DataTable are raised again as typed
' events that carry the row and the action.
Option Strict Off
Option Explicit On

Imports System


'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Diagnostics.DebuggerStepThrough()>  _
Public Class Data_report_SalesSummary2
    Inherits Global.System.Data.DataSet
    
    ''' <summary>
    ''' Cached typed table, set by InitClass and rebound by InitVars after cloning, deserialization,
    ''' XML reading or a schema removal; it is Nothing when no table of that name exists.
    ''' </summary>
    Private tabletbClientInfo As tbClientInfoDataTable
    
    Public Sub New()
        MyBase.New
        Me.InitClass
        ' SchemaChanged is subscribed to both collections so that removing a table or relation
        ' rebinds the cached table field.
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    ''' <summary>
    ''' Deserialization constructor: it rebuilds the schema from the stored XML schema text if there
    ''' is one, and otherwise from InitClass. Only after that does it load the row data.
    ''' </summary>
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New
        ' SerializationInfo.GetValue throws if no "XmlSchema" entry exists, so the Else branch is
        ' reached only when the stored value is Nothing.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        If (Not (strSchema) Is Nothing) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            ' The typed table is added only if the schema names it; otherwise InitVars leaves the
            ' cached field Nothing.
            If (Not (ds.Tables("tbClientInfo")) Is Nothing) Then
                Me.Tables.Add(New tbClientInfoDataTable(ds.Tables("tbClientInfo")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' Merge with MissingSchemaAction.Add copies the columns of the schema-only dataset
            ' into the table just added, matched by name, and adds any other tables it holds.
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            ' Must follow Merge, because the column fields can only be found once the merged
            ' columns exist.
            Me.InitVars
        Else
            Me.InitClass
        End If
        ' Row data is read only after the schema is in place, so the rows have columns to fill.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    <Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tbClientInfo() As tbClientInfoDataTable
        Get
            Return Me.tabletbClientInfo
        End Get
    End Property
    
    ''' <summary>
    ''' The base clone holds its own table objects, so InitVars rebinds the clone's cached field to
    ''' the table found by name in the clone's own collection.
    ''' </summary>
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As Data_report_SalesSummary2 = CType(MyBase.Clone,Data_report_SalesSummary2)
        cln.InitVars
        Return cln
    End Function
    
    ''' <summary>
    ''' Both overrides return False, which keeps the Tables and Relations collections out of
    ''' designer serialization; InitClass or the stored schema rebuilds them.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    ''' <summary>
    ''' Reads schema and data into a plain DataSet, then copies the settings and merges the result
    ''' the same way the deserialization constructor does. Here Merge also brings the rows across.
    ''' If the XML has no tbClientInfo table, the cached field ends as Nothing.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        ' Reset clears the current tables first, so the merge below fills an empty dataset.
        Me.Reset
        Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
        ds.ReadXml(reader)
        If (Not (ds.Tables("tbClientInfo")) Is Nothing) Then
            Me.Tables.Add(New tbClientInfoDataTable(ds.Tables("tbClientInfo")))
        End If
        Me.DataSetName = ds.DataSetName
        Me.Prefix = ds.Prefix
        Me.Namespace = ds.Namespace
        Me.Locale = ds.Locale
        Me.CaseSensitive = ds.CaseSensitive
        Me.EnforceConstraints = ds.EnforceConstraints
        Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
        Me.InitVars
    End Sub
    
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        ' The stream is rewound after writing; without this, XmlSchema.Read would start at the end
        ' and find nothing.
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    Friend Sub InitVars()
        ' The lookup is by name. If no table has that name the field becomes Nothing, and if the
        ' table found is not the typed class the cast throws InvalidCastException.
        Me.tabletbClientInfo = CType(Me.Tables("tbClientInfo"),tbClientInfoDataTable)
        If (Not (Me.tabletbClientInfo) Is Nothing) Then
            Me.tabletbClientInfo.InitVars
        End If
    End Sub
    
    ''' <summary>
    ''' Fixes the en-US locale, case-insensitive comparisons and enforced constraints for datasets
    ''' built from scratch rather than from a schema.
    ''' </summary>
    Private Sub InitClass()
        Me.DataSetName = "Data_report_SalesSummary2"
        Me.Prefix = ""
        Me.Namespace = ""
        Me.Locale = New Global.System.Globalization.CultureInfo("en-US")
        Me.CaseSensitive = false
        Me.EnforceConstraints = true
        Me.tabletbClientInfo = New tbClientInfoDataTable()
        Me.Tables.Add(Me.tabletbClientInfo)
    End Sub
    
    ''' <summary>
    ''' The designer finds this ShouldSerialize method by reflection; returning False keeps the
    ''' table property itself from being serialized.
    ''' </summary>
    Private Function ShouldSerializetbClientInfo() As Boolean
        Return false
    End Function
    
    ''' <summary>
    ''' Only Remove triggers a rebind, and it sets the cached field to Nothing if the named table is
    ''' gone.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    Public Delegate Sub tbClientInfoRowChangeEventHandler(ByVal sender As Object, ByVal e As tbClientInfoRowChangeEvent)
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Public Class tbClientInfoDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        ''' <summary>
        ''' Column fields used by every typed row accessor; they are bound by InitClass for new
        ''' tables and by InitVars for clones or merged schemas.
        ''' </summary>
        Private columnSum_Status As Global.System.Data.DataColumn
        
        Private columnContactStatus As Global.System.Data.DataColumn
        
        Friend Sub New()
            MyBase.New("tbClientInfo")
            Me.InitClass
        End Sub
        
        ''' <summary>
        ''' Takes the name and the settings of a table read from a schema; the columns come with
        ''' the Merge that follows.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table.TableName)
            ' Each setting is copied only when it differs from the source dataset's value, so
            ' otherwise the table takes the value of the dataset it joins. This requires
            ' table.DataSet to be non-null.
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by their culture name string rather than by reference.
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression
        End Sub
        
        <Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                ' Rows.Count includes rows marked Deleted until changes are accepted, and Item can
                ' return such rows.
                Return Me.Rows.Count
            End Get
        End Property
        
        Friend ReadOnly Property Sum_StatusColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSum_Status
            End Get
        End Property
        
        Friend ReadOnly Property ContactStatusColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnContactStatus
            End Get
        End Property
        
        Public Default ReadOnly Property Item(ByVal index As Integer) As tbClientInfoRow
            Get
                Return CType(Me.Rows(index),tbClientInfoRow)
            End Get
        End Property
        
        Public Event tbClientInfoRowChanged As tbClientInfoRowChangeEventHandler
        
        Public Event tbClientInfoRowChanging As tbClientInfoRowChangeEventHandler
        
        Public Event tbClientInfoRowDeleted As tbClientInfoRowChangeEventHandler
        
        Public Event tbClientInfoRowDeleting As tbClientInfoRowChangeEventHandler
        
        Public Overloads Sub AddtbClientInfoRow(ByVal row As tbClientInfoRow)
            Me.Rows.Add(row)
        End Sub
        
        ''' <summary>
        ''' The values go into ItemArray in column order, Sum_Status then ContactStatus. For
        ''' example, (3, "Open") gives a row with Sum_Status 3 and ContactStatus "Open". Because the
        ''' row is added at once, the Changing and Changed events fire with Action Add.
        ''' </summary>
        Public Overloads Function AddtbClientInfoRow(ByVal Sum_Status As Long, ByVal ContactStatus As String) As tbClientInfoRow
            Dim rowtbClientInfoRow As tbClientInfoRow = CType(Me.NewRow,tbClientInfoRow)
            rowtbClientInfoRow.ItemArray = New Object() {Sum_Status, ContactStatus}
            Me.Rows.Add(rowtbClientInfoRow)
            Return rowtbClientInfoRow
        End Function
        
        Public Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            ' The enumerator yields the rows as Object, so callers must cast each one to
            ' tbClientInfoRow.
            Return Me.Rows.GetEnumerator
        End Function
        
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As tbClientInfoDataTable = CType(MyBase.Clone,tbClientInfoDataTable)
            cln.InitVars
            Return cln
        End Function
        
        ''' <summary>
        ''' Base Clone and Copy create their new table through this method, which is what lets the
        ''' cast in Clone succeed.
        ''' </summary>
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New tbClientInfoDataTable()
        End Function
        
        Friend Sub InitVars()
            ' Columns are looked up by name; a missing column leaves its field Nothing, and the
            ' matching row accessors then fail.
            Me.columnSum_Status = Me.Columns("Sum_Status")
            Me.columnContactStatus = Me.Columns("ContactStatus")
        End Sub
        
        Private Sub InitClass()
            ' Neither column is given a default value, so both start as DBNull and accept DBNull.
            Me.columnSum_Status = New Global.System.Data.DataColumn("Sum_Status", GetType(Long), Nothing, Global.System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnSum_Status)
            Me.columnContactStatus = New Global.System.Data.DataColumn("ContactStatus", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnContactStatus)
        End Sub
        
        Public Function NewtbClientInfoRow() As tbClientInfoRow
            Return CType(Me.NewRow,tbClientInfoRow)
        End Function
        
        ''' <summary>
        ''' NewRow builds its rows through this override, and the casts in NewtbClientInfoRow and
        ''' AddtbClientInfoRow depend on it.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New tbClientInfoRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(tbClientInfoRow)
        End Function
        
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            ' The base handlers run first, then the typed event is raised with the same row and
            ' action; the same order holds in the three overrides below.
            MyBase.OnRowChanged(e)
            RaiseEvent tbClientInfoRowChanged(Me, New tbClientInfoRowChangeEvent(CType(e.Row,tbClientInfoRow), e.Action))
        End Sub
        
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent tbClientInfoRowChanging(Me, New tbClientInfoRowChangeEvent(CType(e.Row,tbClientInfoRow), e.Action))
        End Sub
        
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent tbClientInfoRowDeleted(Me, New tbClientInfoRowChangeEvent(CType(e.Row,tbClientInfoRow), e.Action))
        End Sub
        
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent tbClientInfoRowDeleting(Me, New tbClientInfoRowChangeEvent(CType(e.Row,tbClientInfoRow), e.Action))
        End Sub
        
        Public Sub RemovetbClientInfoRow(ByVal row As tbClientInfoRow)
            ' Rows.Remove takes the row out of the collection entirely instead of marking it
            ' Deleted.
            Me.Rows.Remove(row)
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Public Class tbClientInfoRow
        Inherits Global.System.Data.DataRow
        
        Private tabletbClientInfo As tbClientInfoDataTable
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' The row caches its typed table when it is built, and every accessor reads its column
            ' field through this reference.
            Me.tabletbClientInfo = CType(Me.Table,tbClientInfoDataTable)
        End Sub
        
        Public Property Sum_Status() As Long
            Get
                ' Casting DBNull to Long throws InvalidCastException, which is rethrown as
                ' StrongTypingException; callers should check IsSum_StatusNull first.
                Try 
                    Return CType(Me(Me.tabletbClientInfo.Sum_StatusColumn),Long)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletbClientInfo.Sum_StatusColumn) = value
            End Set
        End Property
        
        Public Property ContactStatus() As String
            Get
                Try 
                    ' A DBNull value fails the String conversion in the same way, so check
                    ' IsContactStatusNull before reading.
                    Return CType(Me(Me.tabletbClientInfo.ContactStatusColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletbClientInfo.ContactStatusColumn) = value
            End Set
        End Property
        
        Public Function IsSum_StatusNull() As Boolean
            Return Me.IsNull(Me.tabletbClientInfo.Sum_StatusColumn)
        End Function
        
        Public Sub SetSum_StatusNull()
            ' Convert.DBNull is DBNull.Value, so IsSum_StatusNull returns True after this call.
            Me(Me.tabletbClientInfo.Sum_StatusColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsContactStatusNull() As Boolean
            Return Me.IsNull(Me.tabletbClientInfo.ContactStatusColumn)
        End Function
        
        Public Sub SetContactStatusNull()
            Me(Me.tabletbClientInfo.ContactStatusColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Public Class tbClientInfoRowChangeEvent
        Inherits Global.System.EventArgs
        
        ''' <summary>
        ''' Holds the row object itself, so a handler sees the row's current values and can change
        ''' them.
        ''' </summary>
        Private eventRow As tbClientInfoRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As tbClientInfoRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As tbClientInfoRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
End Class
