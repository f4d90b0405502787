' Keeps an in-memory list of URLs to check, each row holding a page name and a last-check time,
' with the URL as a unique primary key. The public constructor calls InitClass to build the one
' table and its columns. The deserialization paths (binary, SerializationInfo with schema, and
' XML) either adopt the restored table or wrap a freshly parsed one, then call InitVars so the
' cached table and column fields point at the live objects. Those cached fields are shared state:
' row properties read through the table's column fields, and SchemaChanged re-runs InitVars
' whenever a table or relation is removed. The table also turns the base row events into typed
' events carrying URLToCheckRow.
Option Strict Off
Option Explicit On

'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"),  _
 Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("DS1"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")>  _
Partial Public Class DS1
    Inherits Global.System.Data.DataSet
    
    ''' <summary>
    ''' Cached pointer into MyBase.Tables. InitVars refreshes it by name, so it becomes Nothing when
    ''' no table named "URLToCheck" is present.
    ''' </summary>
    Private tableURLToCheck As URLToCheckDataTable
    
    ''' <summary>
    ''' InitClass sets this same value again, and Clone copies it to the new instance, so both paths
    ''' serialize with the schema by default.
    ''' </summary>
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Sub New()
        MyBase.New
        ' BeginInit and EndInit bracket InitClass, so building the table and its columns counts as
        ' one initialization.
        Me.BeginInit
        Me.InitClass
        ' SchemaChanged acts only on removals. Sharing one handler for both collections keeps the
        ' cached table field current whenever either collection loses a member.
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        ' Passing False leaves schema construction to this constructor, which takes one of the
        ' branches below.
        MyBase.New(info, context, false)
        ' In the binary case the base has already restored the tables. The table's own
        ' serialization constructor binds its columns, so only the dataset's table field is
        ' re-read, using InitVars(False).
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' The schema arrives as an XML string stored under the "XmlSchema" key.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        ' With IncludeSchema the schema is parsed into a plain DataSet first. Its URLToCheck table
        ' is then wrapped in the typed class so that every row built later is a URLToCheckRow.
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("URLToCheck")) Is Nothing) Then
                ' The wrapping constructor copies only the name and settings, not the columns. The
                ' columns come in through Merge below, because MissingSchemaAction.Add creates any
                ' column the typed table lacks.
                MyBase.Tables.Add(New URLToCheckDataTable(ds.Tables("URLToCheck")))
            End If
            ' Dataset-level settings are copied before the merge so that the merged table follows
            ' the same case, locale and constraint rules.
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            ' This runs after Merge because the column fields can only be bound once Merge has
            ' created the columns.
            Me.InitVars
        Else
            ' Otherwise the schema string is read straight into this instance.
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        ' Row data is restored only after the schema is in place, so each value has a column to
        ' land in.
        Me.GetSerializationData(info, context)
        ' The handlers are attached last. From this point on, any removal re-runs InitVars.
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property URLToCheck() As URLToCheckDataTable
        Get
            ' This can be Nothing after deserialization if the restored data had no table with
            ' this name.
            Return Me.tableURLToCheck
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.BrowsableAttribute(true),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)>  _
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set
            Me._schemaSerializationMode = value
        End Set
    End Property
    
    ''' <summary>
    ''' Declared Shadows only to give it the Hidden designer attribute. It returns the same
    ''' collection as MyBase.Tables.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    ''' <summary>
    ''' Same as Tables: it exists to hide Relations from designer serialization, and it returns the
    ''' base collection unchanged.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        ' InitVars re-reads the table by name from the clone's own collection, so the clone's
        ' field points at its own table.
        Dim cln As DS1 = CType(MyBase.Clone,DS1)
        cln.InitVars
        ' The clone is given this instance's mode explicitly, so it serializes the same way.
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        ' Returning False keeps tables and relations out of designer serialization, because
        ' InitClass rebuilds them on construction.
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        ' This follows the same pattern as the SerializationInfo constructor. It resets, reads
        ' into a plain DataSet, wraps the table, copies the settings, merges, then rebinds.
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            ' Reset drops the table that InitClass made. Without it, adding a second table named
            ' "URLToCheck" in the same namespace would throw.
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("URLToCheck")) Is Nothing) Then
                MyBase.Tables.Add(New URLToCheckDataTable(ds.Tables("URLToCheck")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            ' With ExcludeSchema the data is read into the existing schema, and the cached fields
            ' are then rebound.
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        ' The schema is written to memory and parsed back as an XmlSchema object.
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        ' Rewinding is required; if the stream stayed at its end, the reader would find no
        ' content.
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Overloads Sub InitVars()
        ' The default overload rebinds both the table field and that table's column fields.
        Me.InitVars(true)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' The lookup is by name and yields Nothing if the table is absent. The CType throws
        ' InvalidCastException if a table with that name exists but is not a URLToCheckDataTable.
        Me.tableURLToCheck = CType(MyBase.Tables("URLToCheck"),URLToCheckDataTable)
        ' Passing False skips column rebinding. The binary path uses this because the table's own
        ' deserialization constructor has already done it.
        If (initTable = true) Then
            If (Not (Me.tableURLToCheck) Is Nothing) Then
                Me.tableURLToCheck.InitVars
            End If
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitClass()
        ' GetTypedDataSetSchema reads Namespace from a new instance, so the value set here is the
        ' one the published schema advertises.
        Me.DataSetName = "DS1"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/DS1.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        ' The table constructor builds the columns and the key constraint; the table is then
        ' registered in the collection.
        Me.tableURLToCheck = New URLToCheckDataTable()
        MyBase.Tables.Add(Me.tableURLToCheck)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializeURLToCheck() As Boolean
        ' Returning False keeps the URLToCheck property out of designer serialization.
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        ' Only removals matter. After the table is removed, InitVars sets the cached field to
        ' Nothing.
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        ' A throwaway DS1 is created only to emit its schema into the set. The returned type
        ' accepts any element in the dataset's namespace.
        Dim ds As DS1 = New DS1()
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function
    
    Public Delegate Sub URLToCheckRowChangeEventHandler(ByVal sender As Object, ByVal e As URLToCheckRowChangeEvent)
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"),  _
     Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Partial Public Class URLToCheckDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        ''' <summary>
        ''' InitClass creates these column fields, and InitVars re-reads them by name after cloning
        ''' or deserialization.
        ''' </summary>
        Private columnURLToCheck As Global.System.Data.DataColumn
        
        Private columnPageName As Global.System.Data.DataColumn
        
        Private columnLastCheck As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "URLToCheck"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by their ToString form, which means by culture name.
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            ' The base constructor restores the columns and rows. InitVars then binds the column
            ' fields to them.
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property URLToCheckColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnURLToCheck
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property PageNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPageName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property LastCheckColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLastCheck
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                ' Rows.Count also counts rows marked Deleted until their changes are accepted.
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As URLToCheckRow
            Get
                ' The index runs from 0 to Count - 1; any index outside that range throws.
                Return CType(Me.Rows(index),URLToCheckRow)
            End Get
        End Property
        
        ''' <summary>
        ''' These four events are raised from the On... overrides below, but only when a handler is
        ''' attached.
        ''' </summary>
        Public Event URLToCheckRowChanging As URLToCheckRowChangeEventHandler
        
        Public Event URLToCheckRowChanged As URLToCheckRowChangeEventHandler
        
        Public Event URLToCheckRowDeleting As URLToCheckRowChangeEventHandler
        
        Public Event URLToCheckRowDeleted As URLToCheckRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddURLToCheckRow(ByVal row As URLToCheckRow)
            ' The row must come from NewURLToCheckRow on this table. A row with a URL that already
            ' exists breaks Constraint1 and is rejected with a ConstraintException.
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddURLToCheckRow(ByVal URLToCheck As String, ByVal PageName As String, ByVal LastCheck As Date) As URLToCheckRow
            Dim rowURLToCheckRow As URLToCheckRow = CType(Me.NewRow,URLToCheckRow)
            ' Values are assigned in column order: URL, page name, then last check. For example,
            ' ("a", "Home", Now) is added, but a second call with URL "a" throws and leaves the
            ' table unchanged.
            Dim columnValuesArray() As Object = New Object() {URLToCheck, PageName, LastCheck}
            rowURLToCheckRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowURLToCheckRow)
            Return rowURLToCheckRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function FindByURLToCheck(ByVal URLToCheck As String) As URLToCheckRow
            ' Find searches the primary key that Constraint1 sets up. It returns Nothing when no
            ' row matches, and matching follows the table's CaseSensitive setting.
            Return CType(Me.Rows.Find(New Object() {URLToCheck}),URLToCheckRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            ' Yields the rows as DataRow objects; each can be cast to URLToCheckRow, because
            ' NewRowFromBuilder creates every row.
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            ' The base Clone creates the copy through CreateInstance, so the cast holds. InitVars
            ' then binds the column fields to the copy's columns.
            Dim cln As URLToCheckDataTable = CType(MyBase.Clone,URLToCheckDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New URLToCheckDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            ' Each lookup is by name and yields Nothing for a missing column. The row properties
            ' then fail when they use that column.
            Me.columnURLToCheck = MyBase.Columns("URLToCheck")
            Me.columnPageName = MyBase.Columns("PageName")
            Me.columnLastCheck = MyBase.Columns("LastCheck")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            ' The columns are added in the order that AddURLToCheckRow's value array relies on.
            Me.columnURLToCheck = New Global.System.Data.DataColumn("URLToCheck", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnURLToCheck)
            Me.columnPageName = New Global.System.Data.DataColumn("PageName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPageName)
            Me.columnLastCheck = New Global.System.Data.DataColumn("LastCheck", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLastCheck)
            ' The True argument makes URLToCheck the primary key, which FindByURLToCheck requires.
            ' Unique = True below states the same rule on the column.
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnURLToCheck}, true))
            Me.columnURLToCheck.AllowDBNull = false
            Me.columnURLToCheck.Unique = true
            ' Assigning a URL longer than 128 characters throws ArgumentException, and PageName
            ' has the same rule at 50.
            Me.columnURLToCheck.MaxLength = 128
            Me.columnPageName.AllowDBNull = false
            Me.columnPageName.DefaultValue = CType("""""",String)
            Me.columnPageName.MaxLength = 50
            ' LastCheck has no default value, so it must be set before the row is added or the add
            ' fails the non-null rule.
            Me.columnLastCheck.AllowDBNull = false
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewURLToCheckRow() As URLToCheckRow
            ' The returned row is detached. Its fields must be set before it is passed to
            ' AddURLToCheckRow.
            Return CType(Me.NewRow,URLToCheckRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            ' The base calls this for every new row, which is what makes every cast to
            ' URLToCheckRow in this class hold.
            Return New URLToCheckRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(URLToCheckRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            ' The base handler runs first. The typed event is raised only when its hidden delegate
            ' field has subscribers, so no argument object is built otherwise.
            MyBase.OnRowChanged(e)
            If (Not (Me.URLToCheckRowChangedEvent) Is Nothing) Then
                RaiseEvent URLToCheckRowChanged(Me, New URLToCheckRowChangeEvent(CType(e.Row,URLToCheckRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.URLToCheckRowChangingEvent) Is Nothing) Then
                RaiseEvent URLToCheckRowChanging(Me, New URLToCheckRowChangeEvent(CType(e.Row,URLToCheckRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.URLToCheckRowDeletedEvent) Is Nothing) Then
                RaiseEvent URLToCheckRowDeleted(Me, New URLToCheckRowChangeEvent(CType(e.Row,URLToCheckRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.URLToCheckRowDeletingEvent) Is Nothing) Then
                RaiseEvent URLToCheckRowDeleting(Me, New URLToCheckRowChangeEvent(CType(e.Row,URLToCheckRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemoveURLToCheckRow(ByVal row As URLToCheckRow)
            ' Rows.Remove takes the row out completely rather than marking it Deleted, so no
            ' pending delete is left to track.
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            ' The type allows any number of XML Schema elements, processed laxly, followed by one
            ' required diffgram element. It also carries fixed attributes naming the dataset
            ' namespace and the table type.
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As DS1 = New DS1()
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "URLToCheckDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class URLToCheckRow
        Inherits Global.System.Data.DataRow
        
        ''' <summary>
        ''' The owning table, captured once at construction; every property reads its column fields.
        ''' </summary>
        Private tableURLToCheck As URLToCheckDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' Me.Table is the table that built this row through NewRowFromBuilder, so the cast
            ' succeeds.
            Me.tableURLToCheck = CType(Me.Table,URLToCheckDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property URLToCheck() As String
            Get
                ' On a new row whose URL has not been set, the stored value is DBNull, and this
                ' CType throws InvalidCastException.
                Return CType(Me(Me.tableURLToCheck.URLToCheckColumn),String)
            End Get
            Set
                ' On an attached row the value is checked against MaxLength and, while constraints
                ' are enforced, against the unique key.
                Me(Me.tableURLToCheck.URLToCheckColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property PageName() As String
            Get
                Return CType(Me(Me.tableURLToCheck.PageNameColumn),String)
            End Get
            Set
                Me(Me.tableURLToCheck.PageNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property LastCheck() As Date
            Get
                ' Same as URLToCheck: reading this before LastCheck is set on a new row finds
                ' DBNull and throws.
                Return CType(Me(Me.tableURLToCheck.LastCheckColumn),Date)
            End Get
            Set
                Me(Me.tableURLToCheck.LastCheckColumn) = value
            End Set
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class URLToCheckRowChangeEvent
        Inherits Global.System.EventArgs
        
        ''' <summary>
        ''' The row and action are fixed at construction; this class only exposes them read-only.
        ''' </summary>
        Private eventRow As URLToCheckRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As URLToCheckRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As URLToCheckRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
End Class
