Option Strict Off
Option Explicit On

Partial Public Class dsScheduleTask
    Inherits Global.System.Data.DataSet
    
    Partial Public Class LitteraConnectDataTable
        Inherits Global.System.Data.TypedTableBase(Of LitteraConnectRow)
        
        Private columnSijainti_Tunnus As Global.System.Data.DataColumn
        
        Private columnTila_ID As Global.System.Data.DataColumn
        
        Private columnRakenne_ID As Global.System.Data.DataColumn
        
        Private columnMaararivi_ID As Global.System.Data.DataColumn
        
        Private columnAlakohde_ID As Global.System.Data.DataColumn
        
        Private columnKoodi As Global.System.Data.DataColumn
        
        Private columnOsakoodi As Global.System.Data.DataColumn
        
        Private columnSumma As Global.System.Data.DataColumn
        
        Private columnRTKoodi As Global.System.Data.DataColumn
        
        Private columnTilaTunnus As Global.System.Data.DataColumn
        
        Private columnTilaSelite As Global.System.Data.DataColumn
        
        Private columnStartDate As Global.System.Data.DataColumn
        
        Private columnEndDate As Global.System.Data.DataColumn
        
        Private columnMaarariviSelite As Global.System.Data.DataColumn
        
        Private columnSijaintiSelite As Global.System.Data.DataColumn
        
        Private columnRakenneLuokka As Global.System.Data.DataColumn
        
        Private columnRTSelite As Global.System.Data.DataColumn
        
        Private columnQuantity As Global.System.Data.DataColumn
        
        Private columnHoursPerUnit As Global.System.Data.DataColumn
        
        Private columnUnit As Global.System.Data.DataColumn
        
        Private columnLittera As Global.System.Data.DataColumn
        
        Private columnHuoneisto As Global.System.Data.DataColumn
        
        Private columnAKTunnus As Global.System.Data.DataColumn
        
        Private columnAKNimi As Global.System.Data.DataColumn
        
        Private columnLitteraConnect_ID As Global.System.Data.DataColumn
        
        Private columnMaarariviRyhma As Global.System.Data.DataColumn
        
        Private columnCostPerUnit As Global.System.Data.DataColumn
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event LitteraConnectRowDeleting As LitteraConnectRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event LitteraConnectRowDeleted As LitteraConnectRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Sub AddLitteraConnectRow(ByVal row As LitteraConnectRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Function AddLitteraConnectRow(ByVal Sijainti_Tunnus As String, ByVal Tila_ID As Integer, ByVal Rakenne_ID As Integer, ByVal Maararivi_ID As Integer, ByVal Alakohde_ID As Integer, ByVal Koodi As String, ByVal Osakoodi As String, ByVal Summa As Short, ByVal RTKoodi As String, ByVal TilaTunnus As String, ByVal TilaSelite As String, ByVal StartDate As Date, ByVal EndDate As Date, ByVal MaarariviSelite As String, ByVal SijaintiSelite As String, ByVal RakenneLuokka As String, ByVal RTSelite As String, ByVal Quantity As Double, ByVal HoursPerUnit As Double, ByVal Unit As String, ByVal Littera As String, ByVal Huoneisto As String, ByVal AKTunnus As String, ByVal AKNimi As String, ByVal LitteraConnect_ID As System.Guid, ByVal MaarariviRyhma As String, ByVal CostPerUnit As Double) As LitteraConnectRow
            Dim rowLitteraConnectRow As LitteraConnectRow = CType(Me.NewRow,LitteraConnectRow)
            Dim columnValuesArray() As Object = New Object() {Sijainti_Tunnus, Tila_ID, Rakenne_ID, Maararivi_ID, Alakohde_ID, Koodi, Osakoodi, Summa, RTKoodi, TilaTunnus, TilaSelite, StartDate, EndDate, MaarariviSelite, SijaintiSelite, RakenneLuokka, RTSelite, Quantity, HoursPerUnit, Unit, Littera, Huoneisto, AKTunnus, AKNimi, LitteraConnect_ID, MaarariviRyhma, CostPerUnit}
            rowLitteraConnectRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowLitteraConnectRow)
            Return rowLitteraConnectRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function FindByLitteraConnect_IDMaararivi_IDAKTunnus(ByVal LitteraConnect_ID As System.Guid, ByVal Maararivi_ID As Integer, ByVal AKTunnus As String) As LitteraConnectRow
            Return CType(Me.Rows.Find(New Object() {LitteraConnect_ID, Maararivi_ID, AKTunnus}),LitteraConnectRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As LitteraConnectDataTable = CType(MyBase.Clone,LitteraConnectDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New LitteraConnectDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnSijainti_Tunnus = MyBase.Columns("Sijainti_Tunnus")
            Me.columnTila_ID = MyBase.Columns("Tila_ID")
            Me.columnRakenne_ID = MyBase.Columns("Rakenne_ID")
            Me.columnMaararivi_ID = MyBase.Columns("Maararivi_ID")
            Me.columnAlakohde_ID = MyBase.Columns("Alakohde_ID")
            Me.columnKoodi = MyBase.Columns("Koodi")
            Me.columnOsakoodi = MyBase.Columns("Osakoodi")
            Me.columnSumma = MyBase.Columns("Summa")
            Me.columnRTKoodi = MyBase.Columns("RTKoodi")
            Me.columnTilaTunnus = MyBase.Columns("TilaTunnus")
            Me.columnTilaSelite = MyBase.Columns("TilaSelite")
            Me.columnStartDate = MyBase.Columns("StartDate")
            Me.columnEndDate = MyBase.Columns("EndDate")
            Me.columnMaarariviSelite = MyBase.Columns("MaarariviSelite")
            Me.columnSijaintiSelite = MyBase.Columns("SijaintiSelite")
            Me.columnRakenneLuokka = MyBase.Columns("RakenneLuokka")
            Me.columnRTSelite = MyBase.Columns("RTSelite")
            Me.columnQuantity = MyBase.Columns("Quantity")
            Me.columnHoursPerUnit = MyBase.Columns("HoursPerUnit")
            Me.columnUnit = MyBase.Columns("Unit")
            Me.columnLittera = MyBase.Columns("Littera")
            Me.columnHuoneisto = MyBase.Columns("Huoneisto")
            Me.columnAKTunnus = MyBase.Columns("AKTunnus")
            Me.columnAKNimi = MyBase.Columns("AKNimi")
            Me.columnLitteraConnect_ID = MyBase.Columns("LitteraConnect_ID")
            Me.columnMaarariviRyhma = MyBase.Columns("MaarariviRyhma")
            Me.columnCostPerUnit = MyBase.Columns("CostPerUnit")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitClass()
            Me.columnSijainti_Tunnus = New Global.System.Data.DataColumn("Sijainti_Tunnus", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSijainti_Tunnus)
            Me.columnTila_ID = New Global.System.Data.DataColumn("Tila_ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTila_ID)
            Me.columnRakenne_ID = New Global.System.Data.DataColumn("Rakenne_ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnRakenne_ID)
            Me.columnMaararivi_ID = New Global.System.Data.DataColumn("Maararivi_ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMaararivi_ID)
            Me.columnAlakohde_ID = New Global.System.Data.DataColumn("Alakohde_ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAlakohde_ID)
            Me.columnKoodi = New Global.System.Data.DataColumn("Koodi", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnKoodi)
            Me.columnOsakoodi = New Global.System.Data.DataColumn("Osakoodi", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOsakoodi)
            Me.columnSumma = New Global.System.Data.DataColumn("Summa", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSumma)
            Me.columnRTKoodi = New Global.System.Data.DataColumn("RTKoodi", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnRTKoodi)
            Me.columnTilaTunnus = New Global.System.Data.DataColumn("TilaTunnus", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTilaTunnus)
            Me.columnTilaSelite = New Global.System.Data.DataColumn("TilaSelite", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTilaSelite)
            Me.columnStartDate = New Global.System.Data.DataColumn("StartDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnStartDate)
            Me.columnEndDate = New Global.System.Data.DataColumn("EndDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEndDate)
            Me.columnMaarariviSelite = New Global.System.Data.DataColumn("MaarariviSelite", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMaarariviSelite)
            Me.columnSijaintiSelite = New Global.System.Data.DataColumn("SijaintiSelite", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSijaintiSelite)
            Me.columnRakenneLuokka = New Global.System.Data.DataColumn("RakenneLuokka", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnRakenneLuokka)
            Me.columnRTSelite = New Global.System.Data.DataColumn("RTSelite", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnRTSelite)
            Me.columnQuantity = New Global.System.Data.DataColumn("Quantity", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnQuantity)
            Me.columnHoursPerUnit = New Global.System.Data.DataColumn("HoursPerUnit", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHoursPerUnit)
            Me.columnUnit = New Global.System.Data.DataColumn("Unit", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnUnit)
            Me.columnLittera = New Global.System.Data.DataColumn("Littera", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLittera)
            Me.columnHuoneisto = New Global.System.Data.DataColumn("Huoneisto", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHuoneisto)
            Me.columnAKTunnus = New Global.System.Data.DataColumn("AKTunnus", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAKTunnus)
            Me.columnAKNimi = New Global.System.Data.DataColumn("AKNimi", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAKNimi)
            Me.columnLitteraConnect_ID = New Global.System.Data.DataColumn("LitteraConnect_ID", GetType(System.Guid), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLitteraConnect_ID)
            Me.columnMaarariviRyhma = New Global.System.Data.DataColumn("MaarariviRyhma", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMaarariviRyhma)
            Me.columnCostPerUnit = New Global.System.Data.DataColumn("CostPerUnit", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCostPerUnit)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnLitteraConnect_ID, Me.columnMaararivi_ID, Me.columnAKTunnus}, true))
            Me.columnSijainti_Tunnus.AllowDBNull = false
            Me.columnSijainti_Tunnus.MaxLength = 50
            Me.columnMaararivi_ID.AllowDBNull = false
            Me.columnAlakohde_ID.AllowDBNull = false
            Me.columnKoodi.MaxLength = 40
            Me.columnOsakoodi.AllowDBNull = false
            Me.columnOsakoodi.MaxLength = 20
            Me.columnSumma.AllowDBNull = false
            Me.columnRTKoodi.MaxLength = 40
            Me.columnTilaTunnus.MaxLength = 10
            Me.columnTilaSelite.MaxLength = 30
            Me.columnMaarariviSelite.MaxLength = 255
            Me.columnSijaintiSelite.MaxLength = 50
            Me.columnRakenneLuokka.MaxLength = 20
            Me.columnRTSelite.MaxLength = 255
            Me.columnHoursPerUnit.ReadOnly = true
            Me.columnUnit.MaxLength = 10
            Me.columnLittera.AllowDBNull = false
            Me.columnLittera.MaxLength = 10
            Me.columnHuoneisto.MaxLength = 50
            Me.columnAKTunnus.AllowDBNull = false
            Me.columnAKTunnus.MaxLength = 5
            Me.columnAKNimi.MaxLength = 30
            Me.columnLitteraConnect_ID.AllowDBNull = false
            Me.columnMaarariviRyhma.MaxLength = 20
            Me.columnCostPerUnit.ReadOnly = true
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function NewLitteraConnectRow() As LitteraConnectRow
            Return CType(Me.NewRow,LitteraConnectRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New LitteraConnectRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(LitteraConnectRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent LitteraConnectRowChanged(Me, New LitteraConnectRowChangeEvent(CType(e.Row,LitteraConnectRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent LitteraConnectRowChanging(Me, New LitteraConnectRowChangeEvent(CType(e.Row,LitteraConnectRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent LitteraConnectRowDeleted(Me, New LitteraConnectRowChangeEvent(CType(e.Row,LitteraConnectRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent LitteraConnectRowDeleting(Me, New LitteraConnectRowChangeEvent(CType(e.Row,LitteraConnectRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub RemoveLitteraConnectRow(ByVal row As LitteraConnectRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As dsScheduleTask = New dsScheduleTask()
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
            attribute2.FixedValue = "LitteraConnectDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
            If xs.Contains(dsSchema.TargetNamespace) Then
                Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Try 
                    Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                    dsSchema.Write(s1)
                    Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                    Do While schemas.MoveNext
                        schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                        s2.SetLength(0)
                        schema.Write(s2)
                        If (s1.Length = s2.Length) Then
                            s1.Position = 0
                            s2.Position = 0
                            
                            Do While ((s1.Position <> s1.Length)  _
                                        AndAlso (s1.ReadByte = s2.ReadByte))
                                
                                
                            Loop
                            If (s1.Position = s1.Length) Then
                                Return type
                            End If
                        End If
                        
                    Loop
                Finally
                    If (Not (s1) Is Nothing) Then
                        s1.Close
                    End If
                    If (Not (s2) Is Nothing) Then
                        s2.Close
                    End If
                End Try
            End If
            xs.Add(dsSchema)
            Return type
        End Function
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Partial Public Class LitteraWorkingGroupDataTable
        Inherits Global.System.Data.TypedTableBase(Of LitteraWorkingGroupRow)
        
        Private columnLitteraWorkingGroup_ID As Global.System.Data.DataColumn
        
        Private columnCode As Global.System.Data.DataColumn
        
        Private columnAmount As Global.System.Data.DataColumn
        
        Private columnParticipantPercent As Global.System.Data.DataColumn
        
        Private columnWorkingConsumption As Global.System.Data.DataColumn
        
        Private columnLitteraRivi_ID As Global.System.Data.DataColumn
        
        Private columnDuration As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "LitteraWorkingGroup"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property LitteraWorkingGroup_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLitteraWorkingGroup_ID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property CodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property AmountColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnAmount
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ParticipantPercentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnParticipantPercent
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property WorkingConsumptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnWorkingConsumption
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property LitteraRivi_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLitteraRivi_ID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DurationColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDuration
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As LitteraWorkingGroupRow
            Get
                Return CType(Me.Rows(index),LitteraWorkingGroupRow)
            End Get
        End Property
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event LitteraWorkingGroupRowChanging As LitteraWorkingGroupRowChangeEventHandler
        
    End Class
    
End Class
