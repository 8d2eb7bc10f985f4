Option Strict Off
Option Explicit On
'Typed data set dsYle in the generated style of System.Data.Design.TypedDataSetGenerator: the tables, columns and
'adapter queries that the code of this part calls.

Partial Public Class dsYle
    Inherits Global.System.Data.DataSet

    Private tableYleProjektiRyhma As YleProjektiRyhmaDataTable
    Private tableYleSaannostorivi As YleSaannostoriviDataTable
    Private tableYleKustannusLaji As YleKustannusLajiDataTable
    Private tableYleNimikkeistoRyhma As YleNimikkeistoRyhmaDataTable
    Private tableYleReportHeading As YleReportHeadingDataTable

    Public Sub New()
        MyBase.New
        Me.DataSetName = "dsYle"
        Me.tableYleProjektiRyhma = New YleProjektiRyhmaDataTable()
        MyBase.Tables.Add(Me.tableYleProjektiRyhma)
        Me.tableYleSaannostorivi = New YleSaannostoriviDataTable()
        MyBase.Tables.Add(Me.tableYleSaannostorivi)
        Me.tableYleKustannusLaji = New YleKustannusLajiDataTable()
        MyBase.Tables.Add(Me.tableYleKustannusLaji)
        Me.tableYleNimikkeistoRyhma = New YleNimikkeistoRyhmaDataTable()
        MyBase.Tables.Add(Me.tableYleNimikkeistoRyhma)
        Me.tableYleReportHeading = New YleReportHeadingDataTable()
        MyBase.Tables.Add(Me.tableYleReportHeading)
    End Sub

    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property YleProjektiRyhma() As YleProjektiRyhmaDataTable
        Get
            Return Me.tableYleProjektiRyhma
        End Get
    End Property

    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property YleSaannostorivi() As YleSaannostoriviDataTable
        Get
            Return Me.tableYleSaannostorivi
        End Get
    End Property

    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property YleKustannusLaji() As YleKustannusLajiDataTable
        Get
            Return Me.tableYleKustannusLaji
        End Get
    End Property

    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property YleNimikkeistoRyhma() As YleNimikkeistoRyhmaDataTable
        Get
            Return Me.tableYleNimikkeistoRyhma
        End Get
    End Property

    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property YleReportHeading() As YleReportHeadingDataTable
        Get
            Return Me.tableYleReportHeading
        End Get
    End Property

    Partial Public Class YleProjektiRyhmaDataTable
        Inherits Global.System.Data.TypedTableBase(Of YleProjektiRyhmaRow)

        Private columnID As Global.System.Data.DataColumn
        Private columnYritysNumero As Global.System.Data.DataColumn

        Public Sub New()
            MyBase.New
            Me.TableName = "YleProjektiRyhma"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        Public ReadOnly Property IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnID
            End Get
        End Property

        Public ReadOnly Property YritysNumeroColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnYritysNumero
            End Get
        End Property

        <Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As YleProjektiRyhmaRow
            Get
                Return CType(Me.Rows(index),YleProjektiRyhmaRow)
            End Get
        End Property

        Public Overloads Sub AddYleProjektiRyhmaRow(ByVal row As YleProjektiRyhmaRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewYleProjektiRyhmaRow() As YleProjektiRyhmaRow
            Return CType(Me.NewRow,YleProjektiRyhmaRow)
        End Function

        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As YleProjektiRyhmaDataTable = CType(MyBase.Clone,YleProjektiRyhmaDataTable)
            cln.InitVars
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New YleProjektiRyhmaDataTable()
        End Function

        Friend Sub InitVars()
            Me.columnID = MyBase.Columns("ID")
            Me.columnYritysNumero = MyBase.Columns("YritysNumero")
        End Sub

        Private Sub InitClass()
            Me.columnID = New Global.System.Data.DataColumn("ID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnID)
            Me.columnYritysNumero = New Global.System.Data.DataColumn("YritysNumero", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnYritysNumero)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnID}, true))
            Me.columnID.AllowDBNull = false
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New YleProjektiRyhmaRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(YleProjektiRyhmaRow)
        End Function
    End Class

    Partial Public Class YleProjektiRyhmaRow
        Inherits Global.System.Data.DataRow

        Private tableYleProjektiRyhma As YleProjektiRyhmaDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableYleProjektiRyhma = CType(Me.Table,YleProjektiRyhmaDataTable)
        End Sub

        Public Property ID() As String
            Get
                If Me.IsNull(Me.tableYleProjektiRyhma.IDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleProjektiRyhma.IDColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableYleProjektiRyhma.IDColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableYleProjektiRyhma.IDColumn) = value
                End If
            End Set
        End Property

        Public Function IsIDNull() As Boolean
            Return Me.IsNull(Me.tableYleProjektiRyhma.IDColumn)
        End Function

        Public Sub SetIDNull()
            Me(Me.tableYleProjektiRyhma.IDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property YritysNumero() As String
            Get
                If Me.IsNull(Me.tableYleProjektiRyhma.YritysNumeroColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleProjektiRyhma.YritysNumeroColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableYleProjektiRyhma.YritysNumeroColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableYleProjektiRyhma.YritysNumeroColumn) = value
                End If
            End Set
        End Property

        Public Function IsYritysNumeroNull() As Boolean
            Return Me.IsNull(Me.tableYleProjektiRyhma.YritysNumeroColumn)
        End Function

        Public Sub SetYritysNumeroNull()
            Me(Me.tableYleProjektiRyhma.YritysNumeroColumn) = Global.System.Convert.DBNull
        End Sub

    End Class

    Partial Public Class YleSaannostoriviDataTable
        Inherits Global.System.Data.TypedTableBase(Of YleSaannostoriviRow)

        Private columnID As Global.System.Data.DataColumn
        Private columnYleSaannosto_ID As Global.System.Data.DataColumn
        Private columnPanoslaji As Global.System.Data.DataColumn
        Private columnPanos As Global.System.Data.DataColumn
        Private columnPanosalaryhma As Global.System.Data.DataColumn
        Private columnKoodi As Global.System.Data.DataColumn
        Private columnErittelykoodi As Global.System.Data.DataColumn
        Private columnLittera As Global.System.Data.DataColumn
        Private columnYksikko As Global.System.Data.DataColumn
        Private columnSummaus As Global.System.Data.DataColumn
        Private columnJarjestysNro As Global.System.Data.DataColumn
        Private columnLuokka As Global.System.Data.DataColumn
        Private columnRakenneLuokka As Global.System.Data.DataColumn
        Private columnRakenneKoodi As Global.System.Data.DataColumn

        Public Sub New()
            MyBase.New
            Me.TableName = "YleSaannostorivi"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        Public ReadOnly Property IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnID
            End Get
        End Property

        Public ReadOnly Property YleSaannosto_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnYleSaannosto_ID
            End Get
        End Property

        Public ReadOnly Property PanoslajiColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPanoslaji
            End Get
        End Property

        Public ReadOnly Property PanosColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPanos
            End Get
        End Property

        Public ReadOnly Property PanosalaryhmaColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPanosalaryhma
            End Get
        End Property

        Public ReadOnly Property KoodiColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnKoodi
            End Get
        End Property

        Public ReadOnly Property ErittelykoodiColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnErittelykoodi
            End Get
        End Property

        Public ReadOnly Property LitteraColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLittera
            End Get
        End Property

        Public ReadOnly Property YksikkoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnYksikko
            End Get
        End Property

        Public ReadOnly Property SummausColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSummaus
            End Get
        End Property

        Public ReadOnly Property JarjestysNroColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnJarjestysNro
            End Get
        End Property

        Public ReadOnly Property LuokkaColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLuokka
            End Get
        End Property

        Public ReadOnly Property RakenneLuokkaColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnRakenneLuokka
            End Get
        End Property

        Public ReadOnly Property RakenneKoodiColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnRakenneKoodi
            End Get
        End Property

        <Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As YleSaannostoriviRow
            Get
                Return CType(Me.Rows(index),YleSaannostoriviRow)
            End Get
        End Property

        Public Overloads Sub AddYleSaannostoriviRow(ByVal row As YleSaannostoriviRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewYleSaannostoriviRow() As YleSaannostoriviRow
            Return CType(Me.NewRow,YleSaannostoriviRow)
        End Function

        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As YleSaannostoriviDataTable = CType(MyBase.Clone,YleSaannostoriviDataTable)
            cln.InitVars
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New YleSaannostoriviDataTable()
        End Function

        Friend Sub InitVars()
            Me.columnID = MyBase.Columns("ID")
            Me.columnYleSaannosto_ID = MyBase.Columns("YleSaannosto_ID")
            Me.columnPanoslaji = MyBase.Columns("Panoslaji")
            Me.columnPanos = MyBase.Columns("Panos")
            Me.columnPanosalaryhma = MyBase.Columns("Panosalaryhma")
            Me.columnKoodi = MyBase.Columns("Koodi")
            Me.columnErittelykoodi = MyBase.Columns("Erittelykoodi")
            Me.columnLittera = MyBase.Columns("Littera")
            Me.columnYksikko = MyBase.Columns("Yksikko")
            Me.columnSummaus = MyBase.Columns("Summaus")
            Me.columnJarjestysNro = MyBase.Columns("JarjestysNro")
            Me.columnLuokka = MyBase.Columns("Luokka")
            Me.columnRakenneLuokka = MyBase.Columns("RakenneLuokka")
            Me.columnRakenneKoodi = MyBase.Columns("RakenneKoodi")
        End Sub

        Private Sub InitClass()
            Me.columnID = New Global.System.Data.DataColumn("ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnID)
            Me.columnYleSaannosto_ID = New Global.System.Data.DataColumn("YleSaannosto_ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnYleSaannosto_ID)
            Me.columnPanoslaji = New Global.System.Data.DataColumn("Panoslaji", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPanoslaji)
            Me.columnPanos = New Global.System.Data.DataColumn("Panos", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPanos)
            Me.columnPanosalaryhma = New Global.System.Data.DataColumn("Panosalaryhma", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPanosalaryhma)
            Me.columnKoodi = New Global.System.Data.DataColumn("Koodi", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnKoodi)
            Me.columnErittelykoodi = New Global.System.Data.DataColumn("Erittelykoodi", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnErittelykoodi)
            Me.columnLittera = New Global.System.Data.DataColumn("Littera", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLittera)
            Me.columnYksikko = New Global.System.Data.DataColumn("Yksikko", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnYksikko)
            Me.columnSummaus = New Global.System.Data.DataColumn("Summaus", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSummaus)
            Me.columnJarjestysNro = New Global.System.Data.DataColumn("JarjestysNro", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnJarjestysNro)
            Me.columnLuokka = New Global.System.Data.DataColumn("Luokka", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLuokka)
            Me.columnRakenneLuokka = New Global.System.Data.DataColumn("RakenneLuokka", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnRakenneLuokka)
            Me.columnRakenneKoodi = New Global.System.Data.DataColumn("RakenneKoodi", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnRakenneKoodi)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnID}, true))
            Me.columnID.AllowDBNull = false
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New YleSaannostoriviRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(YleSaannostoriviRow)
        End Function
    End Class

    Partial Public Class YleSaannostoriviRow
        Inherits Global.System.Data.DataRow

        Private tableYleSaannostorivi As YleSaannostoriviDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableYleSaannostorivi = CType(Me.Table,YleSaannostoriviDataTable)
        End Sub

        Public Property ID() As Integer
            Get
                If Me.IsNull(Me.tableYleSaannostorivi.IDColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableYleSaannostorivi.IDColumn),Integer)
            End Get
            Set
                Me(Me.tableYleSaannostorivi.IDColumn) = value
            End Set
        End Property

        Public Property ID_Nullable() As Global.System.Nullable(Of Integer)
            Get
                If Me.IsNull(Me.tableYleSaannostorivi.IDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleSaannostorivi.IDColumn),Integer)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableYleSaannostorivi.IDColumn) = value.Value
                Else
                    Me(Me.tableYleSaannostorivi.IDColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsIDNull() As Boolean
            Return Me.IsNull(Me.tableYleSaannostorivi.IDColumn)
        End Function

        Public Sub SetIDNull()
            Me(Me.tableYleSaannostorivi.IDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property YleSaannosto_ID() As Integer
            Get
                If Me.IsNull(Me.tableYleSaannostorivi.YleSaannosto_IDColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableYleSaannostorivi.YleSaannosto_IDColumn),Integer)
            End Get
            Set
                Me(Me.tableYleSaannostorivi.YleSaannosto_IDColumn) = value
            End Set
        End Property

        Public Property YleSaannosto_ID_Nullable() As Global.System.Nullable(Of Integer)
            Get
                If Me.IsNull(Me.tableYleSaannostorivi.YleSaannosto_IDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleSaannostorivi.YleSaannosto_IDColumn),Integer)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableYleSaannostorivi.YleSaannosto_IDColumn) = value.Value
                Else
                    Me(Me.tableYleSaannostorivi.YleSaannosto_IDColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsYleSaannosto_IDNull() As Boolean
            Return Me.IsNull(Me.tableYleSaannostorivi.YleSaannosto_IDColumn)
        End Function

        Public Sub SetYleSaannosto_IDNull()
            Me(Me.tableYleSaannostorivi.YleSaannosto_IDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Panoslaji() As String
            Get
                If Me.IsNull(Me.tableYleSaannostorivi.PanoslajiColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleSaannostorivi.PanoslajiColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableYleSaannostorivi.PanoslajiColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableYleSaannostorivi.PanoslajiColumn) = value
                End If
            End Set
        End Property

        Public Function IsPanoslajiNull() As Boolean
            Return Me.IsNull(Me.tableYleSaannostorivi.PanoslajiColumn)
        End Function

        Public Sub SetPanoslajiNull()
            Me(Me.tableYleSaannostorivi.PanoslajiColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Panos() As String
            Get
                If Me.IsNull(Me.tableYleSaannostorivi.PanosColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleSaannostorivi.PanosColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableYleSaannostorivi.PanosColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableYleSaannostorivi.PanosColumn) = value
                End If
            End Set
        End Property

        Public Function IsPanosNull() As Boolean
            Return Me.IsNull(Me.tableYleSaannostorivi.PanosColumn)
        End Function

        Public Sub SetPanosNull()
            Me(Me.tableYleSaannostorivi.PanosColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Panosalaryhma() As String
            Get
                If Me.IsNull(Me.tableYleSaannostorivi.PanosalaryhmaColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleSaannostorivi.PanosalaryhmaColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableYleSaannostorivi.PanosalaryhmaColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableYleSaannostorivi.PanosalaryhmaColumn) = value
                End If
            End Set
        End Property

        Public Function IsPanosalaryhmaNull() As Boolean
            Return Me.IsNull(Me.tableYleSaannostorivi.PanosalaryhmaColumn)
        End Function

        Public Sub SetPanosalaryhmaNull()
            Me(Me.tableYleSaannostorivi.PanosalaryhmaColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Koodi() As String
            Get
                If Me.IsNull(Me.tableYleSaannostorivi.KoodiColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleSaannostorivi.KoodiColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableYleSaannostorivi.KoodiColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableYleSaannostorivi.KoodiColumn) = value
                End If
            End Set
        End Property

        Public Function IsKoodiNull() As Boolean
            Return Me.IsNull(Me.tableYleSaannostorivi.KoodiColumn)
        End Function

        Public Sub SetKoodiNull()
            Me(Me.tableYleSaannostorivi.KoodiColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Erittelykoodi() As String
            Get
                If Me.IsNull(Me.tableYleSaannostorivi.ErittelykoodiColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleSaannostorivi.ErittelykoodiColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableYleSaannostorivi.ErittelykoodiColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableYleSaannostorivi.ErittelykoodiColumn) = value
                End If
            End Set
        End Property

        Public Function IsErittelykoodiNull() As Boolean
            Return Me.IsNull(Me.tableYleSaannostorivi.ErittelykoodiColumn)
        End Function

        Public Sub SetErittelykoodiNull()
            Me(Me.tableYleSaannostorivi.ErittelykoodiColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Littera() As String
            Get
                If Me.IsNull(Me.tableYleSaannostorivi.LitteraColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleSaannostorivi.LitteraColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableYleSaannostorivi.LitteraColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableYleSaannostorivi.LitteraColumn) = value
                End If
            End Set
        End Property

        Public Function IsLitteraNull() As Boolean
            Return Me.IsNull(Me.tableYleSaannostorivi.LitteraColumn)
        End Function

        Public Sub SetLitteraNull()
            Me(Me.tableYleSaannostorivi.LitteraColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Yksikko() As String
            Get
                If Me.IsNull(Me.tableYleSaannostorivi.YksikkoColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleSaannostorivi.YksikkoColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableYleSaannostorivi.YksikkoColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableYleSaannostorivi.YksikkoColumn) = value
                End If
            End Set
        End Property

        Public Function IsYksikkoNull() As Boolean
            Return Me.IsNull(Me.tableYleSaannostorivi.YksikkoColumn)
        End Function

        Public Sub SetYksikkoNull()
            Me(Me.tableYleSaannostorivi.YksikkoColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Summaus() As Short
            Get
                If Me.IsNull(Me.tableYleSaannostorivi.SummausColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableYleSaannostorivi.SummausColumn),Short)
            End Get
            Set
                Me(Me.tableYleSaannostorivi.SummausColumn) = value
            End Set
        End Property

        Public Property Summaus_Nullable() As Global.System.Nullable(Of Short)
            Get
                If Me.IsNull(Me.tableYleSaannostorivi.SummausColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleSaannostorivi.SummausColumn),Short)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableYleSaannostorivi.SummausColumn) = value.Value
                Else
                    Me(Me.tableYleSaannostorivi.SummausColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsSummausNull() As Boolean
            Return Me.IsNull(Me.tableYleSaannostorivi.SummausColumn)
        End Function

        Public Sub SetSummausNull()
            Me(Me.tableYleSaannostorivi.SummausColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property JarjestysNro() As Double
            Get
                If Me.IsNull(Me.tableYleSaannostorivi.JarjestysNroColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableYleSaannostorivi.JarjestysNroColumn),Double)
            End Get
            Set
                Me(Me.tableYleSaannostorivi.JarjestysNroColumn) = value
            End Set
        End Property

        Public Property JarjestysNro_Nullable() As Global.System.Nullable(Of Double)
            Get
                If Me.IsNull(Me.tableYleSaannostorivi.JarjestysNroColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleSaannostorivi.JarjestysNroColumn),Double)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableYleSaannostorivi.JarjestysNroColumn) = value.Value
                Else
                    Me(Me.tableYleSaannostorivi.JarjestysNroColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsJarjestysNroNull() As Boolean
            Return Me.IsNull(Me.tableYleSaannostorivi.JarjestysNroColumn)
        End Function

        Public Sub SetJarjestysNroNull()
            Me(Me.tableYleSaannostorivi.JarjestysNroColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Luokka() As String
            Get
                If Me.IsNull(Me.tableYleSaannostorivi.LuokkaColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleSaannostorivi.LuokkaColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableYleSaannostorivi.LuokkaColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableYleSaannostorivi.LuokkaColumn) = value
                End If
            End Set
        End Property

        Public Function IsLuokkaNull() As Boolean
            Return Me.IsNull(Me.tableYleSaannostorivi.LuokkaColumn)
        End Function

        Public Sub SetLuokkaNull()
            Me(Me.tableYleSaannostorivi.LuokkaColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property RakenneLuokka() As String
            Get
                If Me.IsNull(Me.tableYleSaannostorivi.RakenneLuokkaColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleSaannostorivi.RakenneLuokkaColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableYleSaannostorivi.RakenneLuokkaColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableYleSaannostorivi.RakenneLuokkaColumn) = value
                End If
            End Set
        End Property

        Public Function IsRakenneLuokkaNull() As Boolean
            Return Me.IsNull(Me.tableYleSaannostorivi.RakenneLuokkaColumn)
        End Function

        Public Sub SetRakenneLuokkaNull()
            Me(Me.tableYleSaannostorivi.RakenneLuokkaColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property RakenneKoodi() As String
            Get
                If Me.IsNull(Me.tableYleSaannostorivi.RakenneKoodiColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleSaannostorivi.RakenneKoodiColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableYleSaannostorivi.RakenneKoodiColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableYleSaannostorivi.RakenneKoodiColumn) = value
                End If
            End Set
        End Property

        Public Function IsRakenneKoodiNull() As Boolean
            Return Me.IsNull(Me.tableYleSaannostorivi.RakenneKoodiColumn)
        End Function

        Public Sub SetRakenneKoodiNull()
            Me(Me.tableYleSaannostorivi.RakenneKoodiColumn) = Global.System.Convert.DBNull
        End Sub

    End Class

    Partial Public Class YleKustannusLajiDataTable
        Inherits Global.System.Data.TypedTableBase(Of YleKustannusLajiRow)

        Private columnYleNimikkeisto_ID As Global.System.Data.DataColumn
        Private columnTunnus As Global.System.Data.DataColumn
        Private columnSelite As Global.System.Data.DataColumn
        Private columnSosiaaliKuluPros As Global.System.Data.DataColumn
        Private columnTyoKasittely As Global.System.Data.DataColumn
        Private columnNousuvaraus As Global.System.Data.DataColumn
        Private columnTarkkailuSosiaalikulu As Global.System.Data.DataColumn

        Public Sub New()
            MyBase.New
            Me.TableName = "YleKustannusLaji"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        Public ReadOnly Property YleNimikkeisto_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnYleNimikkeisto_ID
            End Get
        End Property

        Public ReadOnly Property TunnusColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTunnus
            End Get
        End Property

        Public ReadOnly Property SeliteColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSelite
            End Get
        End Property

        Public ReadOnly Property SosiaaliKuluProsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSosiaaliKuluPros
            End Get
        End Property

        Public ReadOnly Property TyoKasittelyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTyoKasittely
            End Get
        End Property

        Public ReadOnly Property NousuvarausColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNousuvaraus
            End Get
        End Property

        Public ReadOnly Property TarkkailuSosiaalikuluColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTarkkailuSosiaalikulu
            End Get
        End Property

        <Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As YleKustannusLajiRow
            Get
                Return CType(Me.Rows(index),YleKustannusLajiRow)
            End Get
        End Property

        Public Overloads Sub AddYleKustannusLajiRow(ByVal row As YleKustannusLajiRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewYleKustannusLajiRow() As YleKustannusLajiRow
            Return CType(Me.NewRow,YleKustannusLajiRow)
        End Function

        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As YleKustannusLajiDataTable = CType(MyBase.Clone,YleKustannusLajiDataTable)
            cln.InitVars
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New YleKustannusLajiDataTable()
        End Function

        Friend Sub InitVars()
            Me.columnYleNimikkeisto_ID = MyBase.Columns("YleNimikkeisto_ID")
            Me.columnTunnus = MyBase.Columns("Tunnus")
            Me.columnSelite = MyBase.Columns("Selite")
            Me.columnSosiaaliKuluPros = MyBase.Columns("SosiaaliKuluPros")
            Me.columnTyoKasittely = MyBase.Columns("TyoKasittely")
            Me.columnNousuvaraus = MyBase.Columns("Nousuvaraus")
            Me.columnTarkkailuSosiaalikulu = MyBase.Columns("TarkkailuSosiaalikulu")
        End Sub

        Private Sub InitClass()
            Me.columnYleNimikkeisto_ID = New Global.System.Data.DataColumn("YleNimikkeisto_ID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnYleNimikkeisto_ID)
            Me.columnTunnus = New Global.System.Data.DataColumn("Tunnus", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTunnus)
            Me.columnSelite = New Global.System.Data.DataColumn("Selite", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSelite)
            Me.columnSosiaaliKuluPros = New Global.System.Data.DataColumn("SosiaaliKuluPros", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSosiaaliKuluPros)
            Me.columnTyoKasittely = New Global.System.Data.DataColumn("TyoKasittely", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTyoKasittely)
            Me.columnNousuvaraus = New Global.System.Data.DataColumn("Nousuvaraus", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNousuvaraus)
            Me.columnTarkkailuSosiaalikulu = New Global.System.Data.DataColumn("TarkkailuSosiaalikulu", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTarkkailuSosiaalikulu)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New YleKustannusLajiRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(YleKustannusLajiRow)
        End Function
    End Class

    Partial Public Class YleKustannusLajiRow
        Inherits Global.System.Data.DataRow

        Private tableYleKustannusLaji As YleKustannusLajiDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableYleKustannusLaji = CType(Me.Table,YleKustannusLajiDataTable)
        End Sub

        Public Property YleNimikkeisto_ID() As String
            Get
                If Me.IsNull(Me.tableYleKustannusLaji.YleNimikkeisto_IDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleKustannusLaji.YleNimikkeisto_IDColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableYleKustannusLaji.YleNimikkeisto_IDColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableYleKustannusLaji.YleNimikkeisto_IDColumn) = value
                End If
            End Set
        End Property

        Public Function IsYleNimikkeisto_IDNull() As Boolean
            Return Me.IsNull(Me.tableYleKustannusLaji.YleNimikkeisto_IDColumn)
        End Function

        Public Sub SetYleNimikkeisto_IDNull()
            Me(Me.tableYleKustannusLaji.YleNimikkeisto_IDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Tunnus() As String
            Get
                If Me.IsNull(Me.tableYleKustannusLaji.TunnusColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleKustannusLaji.TunnusColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableYleKustannusLaji.TunnusColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableYleKustannusLaji.TunnusColumn) = value
                End If
            End Set
        End Property

        Public Function IsTunnusNull() As Boolean
            Return Me.IsNull(Me.tableYleKustannusLaji.TunnusColumn)
        End Function

        Public Sub SetTunnusNull()
            Me(Me.tableYleKustannusLaji.TunnusColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Selite() As String
            Get
                If Me.IsNull(Me.tableYleKustannusLaji.SeliteColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleKustannusLaji.SeliteColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableYleKustannusLaji.SeliteColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableYleKustannusLaji.SeliteColumn) = value
                End If
            End Set
        End Property

        Public Function IsSeliteNull() As Boolean
            Return Me.IsNull(Me.tableYleKustannusLaji.SeliteColumn)
        End Function

        Public Sub SetSeliteNull()
            Me(Me.tableYleKustannusLaji.SeliteColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property SosiaaliKuluPros() As Double
            Get
                If Me.IsNull(Me.tableYleKustannusLaji.SosiaaliKuluProsColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableYleKustannusLaji.SosiaaliKuluProsColumn),Double)
            End Get
            Set
                Me(Me.tableYleKustannusLaji.SosiaaliKuluProsColumn) = value
            End Set
        End Property

        Public Property SosiaaliKuluPros_Nullable() As Global.System.Nullable(Of Double)
            Get
                If Me.IsNull(Me.tableYleKustannusLaji.SosiaaliKuluProsColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleKustannusLaji.SosiaaliKuluProsColumn),Double)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableYleKustannusLaji.SosiaaliKuluProsColumn) = value.Value
                Else
                    Me(Me.tableYleKustannusLaji.SosiaaliKuluProsColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsSosiaaliKuluProsNull() As Boolean
            Return Me.IsNull(Me.tableYleKustannusLaji.SosiaaliKuluProsColumn)
        End Function

        Public Sub SetSosiaaliKuluProsNull()
            Me(Me.tableYleKustannusLaji.SosiaaliKuluProsColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property TyoKasittely() As Short
            Get
                If Me.IsNull(Me.tableYleKustannusLaji.TyoKasittelyColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableYleKustannusLaji.TyoKasittelyColumn),Short)
            End Get
            Set
                Me(Me.tableYleKustannusLaji.TyoKasittelyColumn) = value
            End Set
        End Property

        Public Property TyoKasittely_Nullable() As Global.System.Nullable(Of Short)
            Get
                If Me.IsNull(Me.tableYleKustannusLaji.TyoKasittelyColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleKustannusLaji.TyoKasittelyColumn),Short)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableYleKustannusLaji.TyoKasittelyColumn) = value.Value
                Else
                    Me(Me.tableYleKustannusLaji.TyoKasittelyColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsTyoKasittelyNull() As Boolean
            Return Me.IsNull(Me.tableYleKustannusLaji.TyoKasittelyColumn)
        End Function

        Public Sub SetTyoKasittelyNull()
            Me(Me.tableYleKustannusLaji.TyoKasittelyColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Nousuvaraus() As Double
            Get
                If Me.IsNull(Me.tableYleKustannusLaji.NousuvarausColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableYleKustannusLaji.NousuvarausColumn),Double)
            End Get
            Set
                Me(Me.tableYleKustannusLaji.NousuvarausColumn) = value
            End Set
        End Property

        Public Property Nousuvaraus_Nullable() As Global.System.Nullable(Of Double)
            Get
                If Me.IsNull(Me.tableYleKustannusLaji.NousuvarausColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleKustannusLaji.NousuvarausColumn),Double)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableYleKustannusLaji.NousuvarausColumn) = value.Value
                Else
                    Me(Me.tableYleKustannusLaji.NousuvarausColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsNousuvarausNull() As Boolean
            Return Me.IsNull(Me.tableYleKustannusLaji.NousuvarausColumn)
        End Function

        Public Sub SetNousuvarausNull()
            Me(Me.tableYleKustannusLaji.NousuvarausColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property TarkkailuSosiaalikulu() As Double
            Get
                If Me.IsNull(Me.tableYleKustannusLaji.TarkkailuSosiaalikuluColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableYleKustannusLaji.TarkkailuSosiaalikuluColumn),Double)
            End Get
            Set
                Me(Me.tableYleKustannusLaji.TarkkailuSosiaalikuluColumn) = value
            End Set
        End Property

        Public Property TarkkailuSosiaalikulu_Nullable() As Global.System.Nullable(Of Double)
            Get
                If Me.IsNull(Me.tableYleKustannusLaji.TarkkailuSosiaalikuluColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleKustannusLaji.TarkkailuSosiaalikuluColumn),Double)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableYleKustannusLaji.TarkkailuSosiaalikuluColumn) = value.Value
                Else
                    Me(Me.tableYleKustannusLaji.TarkkailuSosiaalikuluColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsTarkkailuSosiaalikuluNull() As Boolean
            Return Me.IsNull(Me.tableYleKustannusLaji.TarkkailuSosiaalikuluColumn)
        End Function

        Public Sub SetTarkkailuSosiaalikuluNull()
            Me(Me.tableYleKustannusLaji.TarkkailuSosiaalikuluColumn) = Global.System.Convert.DBNull
        End Sub

    End Class

    Partial Public Class YleNimikkeistoRyhmaDataTable
        Inherits Global.System.Data.TypedTableBase(Of YleNimikkeistoRyhmaRow)

        Private columnID As Global.System.Data.DataColumn
        Private columnYleNimikkeisto_ID As Global.System.Data.DataColumn
        Private columnTunnus As Global.System.Data.DataColumn
        Private columnSelite As Global.System.Data.DataColumn
        Private columnNaytaRakennusosalaskelmassa As Global.System.Data.DataColumn
        Private columnAluekorjausHuomioi As Global.System.Data.DataColumn
        Private columnIndeksiHuomioi As Global.System.Data.DataColumn
        Private columnMuutKustannuksetHuomioi As Global.System.Data.DataColumn
        Private columnCalculateWithPercent As Global.System.Data.DataColumn
        Private columnYleAreaGroup_ID As Global.System.Data.DataColumn
        Private columnIncludeVAT As Global.System.Data.DataColumn
        Private columnCoverGroup As Global.System.Data.DataColumn
        Private columnReportHeading As Global.System.Data.DataColumn

        Public Sub New()
            MyBase.New
            Me.TableName = "YleNimikkeistoRyhma"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        Public ReadOnly Property IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnID
            End Get
        End Property

        Public ReadOnly Property YleNimikkeisto_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnYleNimikkeisto_ID
            End Get
        End Property

        Public ReadOnly Property TunnusColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTunnus
            End Get
        End Property

        Public ReadOnly Property SeliteColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSelite
            End Get
        End Property

        Public ReadOnly Property NaytaRakennusosalaskelmassaColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNaytaRakennusosalaskelmassa
            End Get
        End Property

        Public ReadOnly Property AluekorjausHuomioiColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnAluekorjausHuomioi
            End Get
        End Property

        Public ReadOnly Property IndeksiHuomioiColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIndeksiHuomioi
            End Get
        End Property

        Public ReadOnly Property MuutKustannuksetHuomioiColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMuutKustannuksetHuomioi
            End Get
        End Property

        Public ReadOnly Property CalculateWithPercentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCalculateWithPercent
            End Get
        End Property

        Public ReadOnly Property YleAreaGroup_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnYleAreaGroup_ID
            End Get
        End Property

        Public ReadOnly Property IncludeVATColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIncludeVAT
            End Get
        End Property

        Public ReadOnly Property CoverGroupColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCoverGroup
            End Get
        End Property

        Public ReadOnly Property ReportHeadingColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnReportHeading
            End Get
        End Property

        <Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As YleNimikkeistoRyhmaRow
            Get
                Return CType(Me.Rows(index),YleNimikkeistoRyhmaRow)
            End Get
        End Property

        Public Overloads Sub AddYleNimikkeistoRyhmaRow(ByVal row As YleNimikkeistoRyhmaRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewYleNimikkeistoRyhmaRow() As YleNimikkeistoRyhmaRow
            Return CType(Me.NewRow,YleNimikkeistoRyhmaRow)
        End Function

        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As YleNimikkeistoRyhmaDataTable = CType(MyBase.Clone,YleNimikkeistoRyhmaDataTable)
            cln.InitVars
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New YleNimikkeistoRyhmaDataTable()
        End Function

        Friend Sub InitVars()
            Me.columnID = MyBase.Columns("ID")
            Me.columnYleNimikkeisto_ID = MyBase.Columns("YleNimikkeisto_ID")
            Me.columnTunnus = MyBase.Columns("Tunnus")
            Me.columnSelite = MyBase.Columns("Selite")
            Me.columnNaytaRakennusosalaskelmassa = MyBase.Columns("NaytaRakennusosalaskelmassa")
            Me.columnAluekorjausHuomioi = MyBase.Columns("AluekorjausHuomioi")
            Me.columnIndeksiHuomioi = MyBase.Columns("IndeksiHuomioi")
            Me.columnMuutKustannuksetHuomioi = MyBase.Columns("MuutKustannuksetHuomioi")
            Me.columnCalculateWithPercent = MyBase.Columns("CalculateWithPercent")
            Me.columnYleAreaGroup_ID = MyBase.Columns("YleAreaGroup_ID")
            Me.columnIncludeVAT = MyBase.Columns("IncludeVAT")
            Me.columnCoverGroup = MyBase.Columns("CoverGroup")
            Me.columnReportHeading = MyBase.Columns("ReportHeading")
        End Sub

        Private Sub InitClass()
            Me.columnID = New Global.System.Data.DataColumn("ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnID)
            Me.columnYleNimikkeisto_ID = New Global.System.Data.DataColumn("YleNimikkeisto_ID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnYleNimikkeisto_ID)
            Me.columnTunnus = New Global.System.Data.DataColumn("Tunnus", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTunnus)
            Me.columnSelite = New Global.System.Data.DataColumn("Selite", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSelite)
            Me.columnNaytaRakennusosalaskelmassa = New Global.System.Data.DataColumn("NaytaRakennusosalaskelmassa", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNaytaRakennusosalaskelmassa)
            Me.columnAluekorjausHuomioi = New Global.System.Data.DataColumn("AluekorjausHuomioi", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAluekorjausHuomioi)
            Me.columnIndeksiHuomioi = New Global.System.Data.DataColumn("IndeksiHuomioi", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIndeksiHuomioi)
            Me.columnMuutKustannuksetHuomioi = New Global.System.Data.DataColumn("MuutKustannuksetHuomioi", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMuutKustannuksetHuomioi)
            Me.columnCalculateWithPercent = New Global.System.Data.DataColumn("CalculateWithPercent", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCalculateWithPercent)
            Me.columnYleAreaGroup_ID = New Global.System.Data.DataColumn("YleAreaGroup_ID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnYleAreaGroup_ID)
            Me.columnIncludeVAT = New Global.System.Data.DataColumn("IncludeVAT", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIncludeVAT)
            Me.columnCoverGroup = New Global.System.Data.DataColumn("CoverGroup", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCoverGroup)
            Me.columnReportHeading = New Global.System.Data.DataColumn("ReportHeading", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnReportHeading)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnID}, true))
            Me.columnID.AllowDBNull = false
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New YleNimikkeistoRyhmaRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(YleNimikkeistoRyhmaRow)
        End Function
    End Class

    Partial Public Class YleNimikkeistoRyhmaRow
        Inherits Global.System.Data.DataRow

        Private tableYleNimikkeistoRyhma As YleNimikkeistoRyhmaDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableYleNimikkeistoRyhma = CType(Me.Table,YleNimikkeistoRyhmaDataTable)
        End Sub

        Public Property ID() As Integer
            Get
                If Me.IsNull(Me.tableYleNimikkeistoRyhma.IDColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableYleNimikkeistoRyhma.IDColumn),Integer)
            End Get
            Set
                Me(Me.tableYleNimikkeistoRyhma.IDColumn) = value
            End Set
        End Property

        Public Property ID_Nullable() As Global.System.Nullable(Of Integer)
            Get
                If Me.IsNull(Me.tableYleNimikkeistoRyhma.IDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleNimikkeistoRyhma.IDColumn),Integer)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableYleNimikkeistoRyhma.IDColumn) = value.Value
                Else
                    Me(Me.tableYleNimikkeistoRyhma.IDColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsIDNull() As Boolean
            Return Me.IsNull(Me.tableYleNimikkeistoRyhma.IDColumn)
        End Function

        Public Sub SetIDNull()
            Me(Me.tableYleNimikkeistoRyhma.IDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property YleNimikkeisto_ID() As String
            Get
                If Me.IsNull(Me.tableYleNimikkeistoRyhma.YleNimikkeisto_IDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleNimikkeistoRyhma.YleNimikkeisto_IDColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableYleNimikkeistoRyhma.YleNimikkeisto_IDColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableYleNimikkeistoRyhma.YleNimikkeisto_IDColumn) = value
                End If
            End Set
        End Property

        Public Function IsYleNimikkeisto_IDNull() As Boolean
            Return Me.IsNull(Me.tableYleNimikkeistoRyhma.YleNimikkeisto_IDColumn)
        End Function

        Public Sub SetYleNimikkeisto_IDNull()
            Me(Me.tableYleNimikkeistoRyhma.YleNimikkeisto_IDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Tunnus() As String
            Get
                If Me.IsNull(Me.tableYleNimikkeistoRyhma.TunnusColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleNimikkeistoRyhma.TunnusColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableYleNimikkeistoRyhma.TunnusColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableYleNimikkeistoRyhma.TunnusColumn) = value
                End If
            End Set
        End Property

        Public Function IsTunnusNull() As Boolean
            Return Me.IsNull(Me.tableYleNimikkeistoRyhma.TunnusColumn)
        End Function

        Public Sub SetTunnusNull()
            Me(Me.tableYleNimikkeistoRyhma.TunnusColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Selite() As String
            Get
                If Me.IsNull(Me.tableYleNimikkeistoRyhma.SeliteColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleNimikkeistoRyhma.SeliteColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableYleNimikkeistoRyhma.SeliteColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableYleNimikkeistoRyhma.SeliteColumn) = value
                End If
            End Set
        End Property

        Public Function IsSeliteNull() As Boolean
            Return Me.IsNull(Me.tableYleNimikkeistoRyhma.SeliteColumn)
        End Function

        Public Sub SetSeliteNull()
            Me(Me.tableYleNimikkeistoRyhma.SeliteColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property NaytaRakennusosalaskelmassa() As Short
            Get
                If Me.IsNull(Me.tableYleNimikkeistoRyhma.NaytaRakennusosalaskelmassaColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableYleNimikkeistoRyhma.NaytaRakennusosalaskelmassaColumn),Short)
            End Get
            Set
                Me(Me.tableYleNimikkeistoRyhma.NaytaRakennusosalaskelmassaColumn) = value
            End Set
        End Property

        Public Property NaytaRakennusosalaskelmassa_Nullable() As Global.System.Nullable(Of Short)
            Get
                If Me.IsNull(Me.tableYleNimikkeistoRyhma.NaytaRakennusosalaskelmassaColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleNimikkeistoRyhma.NaytaRakennusosalaskelmassaColumn),Short)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableYleNimikkeistoRyhma.NaytaRakennusosalaskelmassaColumn) = value.Value
                Else
                    Me(Me.tableYleNimikkeistoRyhma.NaytaRakennusosalaskelmassaColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsNaytaRakennusosalaskelmassaNull() As Boolean
            Return Me.IsNull(Me.tableYleNimikkeistoRyhma.NaytaRakennusosalaskelmassaColumn)
        End Function

        Public Sub SetNaytaRakennusosalaskelmassaNull()
            Me(Me.tableYleNimikkeistoRyhma.NaytaRakennusosalaskelmassaColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property AluekorjausHuomioi() As Short
            Get
                If Me.IsNull(Me.tableYleNimikkeistoRyhma.AluekorjausHuomioiColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableYleNimikkeistoRyhma.AluekorjausHuomioiColumn),Short)
            End Get
            Set
                Me(Me.tableYleNimikkeistoRyhma.AluekorjausHuomioiColumn) = value
            End Set
        End Property

        Public Property AluekorjausHuomioi_Nullable() As Global.System.Nullable(Of Short)
            Get
                If Me.IsNull(Me.tableYleNimikkeistoRyhma.AluekorjausHuomioiColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleNimikkeistoRyhma.AluekorjausHuomioiColumn),Short)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableYleNimikkeistoRyhma.AluekorjausHuomioiColumn) = value.Value
                Else
                    Me(Me.tableYleNimikkeistoRyhma.AluekorjausHuomioiColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsAluekorjausHuomioiNull() As Boolean
            Return Me.IsNull(Me.tableYleNimikkeistoRyhma.AluekorjausHuomioiColumn)
        End Function

        Public Sub SetAluekorjausHuomioiNull()
            Me(Me.tableYleNimikkeistoRyhma.AluekorjausHuomioiColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property IndeksiHuomioi() As Short
            Get
                If Me.IsNull(Me.tableYleNimikkeistoRyhma.IndeksiHuomioiColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableYleNimikkeistoRyhma.IndeksiHuomioiColumn),Short)
            End Get
            Set
                Me(Me.tableYleNimikkeistoRyhma.IndeksiHuomioiColumn) = value
            End Set
        End Property

        Public Property IndeksiHuomioi_Nullable() As Global.System.Nullable(Of Short)
            Get
                If Me.IsNull(Me.tableYleNimikkeistoRyhma.IndeksiHuomioiColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleNimikkeistoRyhma.IndeksiHuomioiColumn),Short)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableYleNimikkeistoRyhma.IndeksiHuomioiColumn) = value.Value
                Else
                    Me(Me.tableYleNimikkeistoRyhma.IndeksiHuomioiColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsIndeksiHuomioiNull() As Boolean
            Return Me.IsNull(Me.tableYleNimikkeistoRyhma.IndeksiHuomioiColumn)
        End Function

        Public Sub SetIndeksiHuomioiNull()
            Me(Me.tableYleNimikkeistoRyhma.IndeksiHuomioiColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property MuutKustannuksetHuomioi() As Short
            Get
                If Me.IsNull(Me.tableYleNimikkeistoRyhma.MuutKustannuksetHuomioiColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableYleNimikkeistoRyhma.MuutKustannuksetHuomioiColumn),Short)
            End Get
            Set
                Me(Me.tableYleNimikkeistoRyhma.MuutKustannuksetHuomioiColumn) = value
            End Set
        End Property

        Public Property MuutKustannuksetHuomioi_Nullable() As Global.System.Nullable(Of Short)
            Get
                If Me.IsNull(Me.tableYleNimikkeistoRyhma.MuutKustannuksetHuomioiColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleNimikkeistoRyhma.MuutKustannuksetHuomioiColumn),Short)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableYleNimikkeistoRyhma.MuutKustannuksetHuomioiColumn) = value.Value
                Else
                    Me(Me.tableYleNimikkeistoRyhma.MuutKustannuksetHuomioiColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsMuutKustannuksetHuomioiNull() As Boolean
            Return Me.IsNull(Me.tableYleNimikkeistoRyhma.MuutKustannuksetHuomioiColumn)
        End Function

        Public Sub SetMuutKustannuksetHuomioiNull()
            Me(Me.tableYleNimikkeistoRyhma.MuutKustannuksetHuomioiColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property CalculateWithPercent() As Short
            Get
                If Me.IsNull(Me.tableYleNimikkeistoRyhma.CalculateWithPercentColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableYleNimikkeistoRyhma.CalculateWithPercentColumn),Short)
            End Get
            Set
                Me(Me.tableYleNimikkeistoRyhma.CalculateWithPercentColumn) = value
            End Set
        End Property

        Public Property CalculateWithPercent_Nullable() As Global.System.Nullable(Of Short)
            Get
                If Me.IsNull(Me.tableYleNimikkeistoRyhma.CalculateWithPercentColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleNimikkeistoRyhma.CalculateWithPercentColumn),Short)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableYleNimikkeistoRyhma.CalculateWithPercentColumn) = value.Value
                Else
                    Me(Me.tableYleNimikkeistoRyhma.CalculateWithPercentColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsCalculateWithPercentNull() As Boolean
            Return Me.IsNull(Me.tableYleNimikkeistoRyhma.CalculateWithPercentColumn)
        End Function

        Public Sub SetCalculateWithPercentNull()
            Me(Me.tableYleNimikkeistoRyhma.CalculateWithPercentColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property YleAreaGroup_ID() As String
            Get
                If Me.IsNull(Me.tableYleNimikkeistoRyhma.YleAreaGroup_IDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleNimikkeistoRyhma.YleAreaGroup_IDColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableYleNimikkeistoRyhma.YleAreaGroup_IDColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableYleNimikkeistoRyhma.YleAreaGroup_IDColumn) = value
                End If
            End Set
        End Property

        Public Function IsYleAreaGroup_IDNull() As Boolean
            Return Me.IsNull(Me.tableYleNimikkeistoRyhma.YleAreaGroup_IDColumn)
        End Function

        Public Sub SetYleAreaGroup_IDNull()
            Me(Me.tableYleNimikkeistoRyhma.YleAreaGroup_IDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property IncludeVAT() As Short
            Get
                If Me.IsNull(Me.tableYleNimikkeistoRyhma.IncludeVATColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableYleNimikkeistoRyhma.IncludeVATColumn),Short)
            End Get
            Set
                Me(Me.tableYleNimikkeistoRyhma.IncludeVATColumn) = value
            End Set
        End Property

        Public Property IncludeVAT_Nullable() As Global.System.Nullable(Of Short)
            Get
                If Me.IsNull(Me.tableYleNimikkeistoRyhma.IncludeVATColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleNimikkeistoRyhma.IncludeVATColumn),Short)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableYleNimikkeistoRyhma.IncludeVATColumn) = value.Value
                Else
                    Me(Me.tableYleNimikkeistoRyhma.IncludeVATColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsIncludeVATNull() As Boolean
            Return Me.IsNull(Me.tableYleNimikkeistoRyhma.IncludeVATColumn)
        End Function

        Public Sub SetIncludeVATNull()
            Me(Me.tableYleNimikkeistoRyhma.IncludeVATColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property CoverGroup() As Integer
            Get
                If Me.IsNull(Me.tableYleNimikkeistoRyhma.CoverGroupColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableYleNimikkeistoRyhma.CoverGroupColumn),Integer)
            End Get
            Set
                Me(Me.tableYleNimikkeistoRyhma.CoverGroupColumn) = value
            End Set
        End Property

        Public Property CoverGroup_Nullable() As Global.System.Nullable(Of Integer)
            Get
                If Me.IsNull(Me.tableYleNimikkeistoRyhma.CoverGroupColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleNimikkeistoRyhma.CoverGroupColumn),Integer)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableYleNimikkeistoRyhma.CoverGroupColumn) = value.Value
                Else
                    Me(Me.tableYleNimikkeistoRyhma.CoverGroupColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsCoverGroupNull() As Boolean
            Return Me.IsNull(Me.tableYleNimikkeistoRyhma.CoverGroupColumn)
        End Function

        Public Sub SetCoverGroupNull()
            Me(Me.tableYleNimikkeistoRyhma.CoverGroupColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property ReportHeading() As String
            Get
                If Me.IsNull(Me.tableYleNimikkeistoRyhma.ReportHeadingColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleNimikkeistoRyhma.ReportHeadingColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableYleNimikkeistoRyhma.ReportHeadingColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableYleNimikkeistoRyhma.ReportHeadingColumn) = value
                End If
            End Set
        End Property

        Public Function IsReportHeadingNull() As Boolean
            Return Me.IsNull(Me.tableYleNimikkeistoRyhma.ReportHeadingColumn)
        End Function

        Public Sub SetReportHeadingNull()
            Me(Me.tableYleNimikkeistoRyhma.ReportHeadingColumn) = Global.System.Convert.DBNull
        End Sub

    End Class

    Partial Public Class YleReportHeadingDataTable
        Inherits Global.System.Data.TypedTableBase(Of YleReportHeadingRow)

        Private columnYleReportHeading_ID As Global.System.Data.DataColumn
        Private columnYleNimikkeisto_ID As Global.System.Data.DataColumn
        Private columnDescription As Global.System.Data.DataColumn
        Private columnOrderNumber As Global.System.Data.DataColumn

        Public Sub New()
            MyBase.New
            Me.TableName = "YleReportHeading"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        Public ReadOnly Property YleReportHeading_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnYleReportHeading_ID
            End Get
        End Property

        Public ReadOnly Property YleNimikkeisto_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnYleNimikkeisto_ID
            End Get
        End Property

        Public ReadOnly Property DescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDescription
            End Get
        End Property

        Public ReadOnly Property OrderNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOrderNumber
            End Get
        End Property

        <Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As YleReportHeadingRow
            Get
                Return CType(Me.Rows(index),YleReportHeadingRow)
            End Get
        End Property

        Public Overloads Sub AddYleReportHeadingRow(ByVal row As YleReportHeadingRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewYleReportHeadingRow() As YleReportHeadingRow
            Return CType(Me.NewRow,YleReportHeadingRow)
        End Function

        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As YleReportHeadingDataTable = CType(MyBase.Clone,YleReportHeadingDataTable)
            cln.InitVars
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New YleReportHeadingDataTable()
        End Function

        Friend Sub InitVars()
            Me.columnYleReportHeading_ID = MyBase.Columns("YleReportHeading_ID")
            Me.columnYleNimikkeisto_ID = MyBase.Columns("YleNimikkeisto_ID")
            Me.columnDescription = MyBase.Columns("Description")
            Me.columnOrderNumber = MyBase.Columns("OrderNumber")
        End Sub

        Private Sub InitClass()
            Me.columnYleReportHeading_ID = New Global.System.Data.DataColumn("YleReportHeading_ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnYleReportHeading_ID)
            Me.columnYleNimikkeisto_ID = New Global.System.Data.DataColumn("YleNimikkeisto_ID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnYleNimikkeisto_ID)
            Me.columnDescription = New Global.System.Data.DataColumn("Description", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDescription)
            Me.columnOrderNumber = New Global.System.Data.DataColumn("OrderNumber", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOrderNumber)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnYleReportHeading_ID}, true))
            Me.columnYleReportHeading_ID.AllowDBNull = false
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New YleReportHeadingRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(YleReportHeadingRow)
        End Function
    End Class

    Partial Public Class YleReportHeadingRow
        Inherits Global.System.Data.DataRow

        Private tableYleReportHeading As YleReportHeadingDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableYleReportHeading = CType(Me.Table,YleReportHeadingDataTable)
        End Sub

        Public Property YleReportHeading_ID() As Integer
            Get
                If Me.IsNull(Me.tableYleReportHeading.YleReportHeading_IDColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableYleReportHeading.YleReportHeading_IDColumn),Integer)
            End Get
            Set
                Me(Me.tableYleReportHeading.YleReportHeading_IDColumn) = value
            End Set
        End Property

        Public Property YleReportHeading_ID_Nullable() As Global.System.Nullable(Of Integer)
            Get
                If Me.IsNull(Me.tableYleReportHeading.YleReportHeading_IDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleReportHeading.YleReportHeading_IDColumn),Integer)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableYleReportHeading.YleReportHeading_IDColumn) = value.Value
                Else
                    Me(Me.tableYleReportHeading.YleReportHeading_IDColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsYleReportHeading_IDNull() As Boolean
            Return Me.IsNull(Me.tableYleReportHeading.YleReportHeading_IDColumn)
        End Function

        Public Sub SetYleReportHeading_IDNull()
            Me(Me.tableYleReportHeading.YleReportHeading_IDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property YleNimikkeisto_ID() As String
            Get
                If Me.IsNull(Me.tableYleReportHeading.YleNimikkeisto_IDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleReportHeading.YleNimikkeisto_IDColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableYleReportHeading.YleNimikkeisto_IDColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableYleReportHeading.YleNimikkeisto_IDColumn) = value
                End If
            End Set
        End Property

        Public Function IsYleNimikkeisto_IDNull() As Boolean
            Return Me.IsNull(Me.tableYleReportHeading.YleNimikkeisto_IDColumn)
        End Function

        Public Sub SetYleNimikkeisto_IDNull()
            Me(Me.tableYleReportHeading.YleNimikkeisto_IDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Description() As String
            Get
                If Me.IsNull(Me.tableYleReportHeading.DescriptionColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleReportHeading.DescriptionColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableYleReportHeading.DescriptionColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableYleReportHeading.DescriptionColumn) = value
                End If
            End Set
        End Property

        Public Function IsDescriptionNull() As Boolean
            Return Me.IsNull(Me.tableYleReportHeading.DescriptionColumn)
        End Function

        Public Sub SetDescriptionNull()
            Me(Me.tableYleReportHeading.DescriptionColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property OrderNumber() As Integer
            Get
                If Me.IsNull(Me.tableYleReportHeading.OrderNumberColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableYleReportHeading.OrderNumberColumn),Integer)
            End Get
            Set
                Me(Me.tableYleReportHeading.OrderNumberColumn) = value
            End Set
        End Property

        Public Property OrderNumber_Nullable() As Global.System.Nullable(Of Integer)
            Get
                If Me.IsNull(Me.tableYleReportHeading.OrderNumberColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleReportHeading.OrderNumberColumn),Integer)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableYleReportHeading.OrderNumberColumn) = value.Value
                Else
                    Me(Me.tableYleReportHeading.OrderNumberColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsOrderNumberNull() As Boolean
            Return Me.IsNull(Me.tableYleReportHeading.OrderNumberColumn)
        End Function

        Public Sub SetOrderNumberNull()
            Me(Me.tableYleReportHeading.OrderNumberColumn) = Global.System.Convert.DBNull
        End Sub

    End Class

End Class

Namespace dsYleTableAdapters

    Partial Public Class YleProjektiRyhmaTableAdapter
        Inherits Global.System.ComponentModel.Component

        Private WithEvents _adapter As Global.System.Data.SqlClient.SqlDataAdapter

        Private _connection As Global.System.Data.SqlClient.SqlConnection

        Private _transaction As Global.System.Data.SqlClient.SqlTransaction

        Private _commandCollection() As Global.System.Data.SqlClient.SqlCommand

        Private _clearBeforeFill As Boolean

        Public Sub New()
            MyBase.New
            Me.ClearBeforeFill = true
        End Sub

        Protected Friend ReadOnly Property Adapter() As Global.System.Data.SqlClient.SqlDataAdapter
            Get
                If (Me._adapter Is Nothing) Then
                    Me.InitAdapter
                End If
                Return Me._adapter
            End Get
        End Property

        Public Property Connection() As Global.System.Data.SqlClient.SqlConnection
            Get
                If (Me._connection Is Nothing) Then
                    Me.InitConnection
                End If
                Return Me._connection
            End Get
            Set
                Me._connection = value
                Dim i As Integer = 0
                Do While (i < Me.CommandCollection.Length)
                    If (Not (Me.CommandCollection(i)) Is Nothing) Then
                        CType(Me.CommandCollection(i),Global.System.Data.SqlClient.SqlCommand).Connection = value
                    End If
                    i = (i + 1)
                Loop
            End Set
        End Property

        Friend Property Transaction() As Global.System.Data.SqlClient.SqlTransaction
            Get
                Return Me._transaction
            End Get
            Set
                Me._transaction = value
                Dim i As Integer = 0
                Do While (i < Me.CommandCollection.Length)
                    Me.CommandCollection(i).Transaction = Me._transaction
                    i = (i + 1)
                Loop
            End Set
        End Property

        Protected ReadOnly Property CommandCollection() As Global.System.Data.SqlClient.SqlCommand()
            Get
                If (Me._commandCollection Is Nothing) Then
                    Me.InitCommandCollection
                End If
                Return Me._commandCollection
            End Get
        End Property

        Public Property ClearBeforeFill() As Boolean
            Get
                Return Me._clearBeforeFill
            End Get
            Set
                Me._clearBeforeFill = value
            End Set
        End Property

        Private Sub InitAdapter()
            Me._adapter = New Global.System.Data.SqlClient.SqlDataAdapter()
            Dim tableMapping As Global.System.Data.Common.DataTableMapping = New Global.System.Data.Common.DataTableMapping()
            tableMapping.SourceTable = "Table"
            tableMapping.DataSetTable = "YleProjektiRyhma"
            Me._adapter.TableMappings.Add(tableMapping)
        End Sub

        Private Sub InitConnection()
            Me._connection = New Global.System.Data.SqlClient.SqlConnection()
            Me._connection.ConnectionString = Global.selranix.common.My.MySettings.Default.TCM4_2005ConnectionString
        End Sub

        Private Sub InitCommandCollection()
            Me._commandCollection = New Global.System.Data.SqlClient.SqlCommand(0) {}
            Me._commandCollection(0) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(0).Connection = Me.Connection
            Me._commandCollection(0).CommandText = "SELECT * FROM YleProjektiRyhma ORDER BY ID"
            Me._commandCollection(0).CommandType = Global.System.Data.CommandType.Text
        End Sub

        Public Overloads Overridable Function Fill(ByVal dataTable As dsYle.YleProjektiRyhmaDataTable) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function

        Public Overloads Overridable Function GetData() As dsYle.YleProjektiRyhmaDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            Dim dataTable As dsYle.YleProjektiRyhmaDataTable = New dsYle.YleProjektiRyhmaDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function

    End Class

    Partial Public Class YleSaannostoriviTableAdapter
        Inherits Global.System.ComponentModel.Component

        Private WithEvents _adapter As Global.System.Data.SqlClient.SqlDataAdapter

        Private _connection As Global.System.Data.SqlClient.SqlConnection

        Private _transaction As Global.System.Data.SqlClient.SqlTransaction

        Private _commandCollection() As Global.System.Data.SqlClient.SqlCommand

        Private _clearBeforeFill As Boolean

        Public Sub New()
            MyBase.New
            Me.ClearBeforeFill = true
        End Sub

        Public Sub New(ByVal voTransaction As Global.System.Data.SqlClient.SqlTransaction)
            Me.New
            Me.Transaction = voTransaction
        End Sub

        Protected Friend ReadOnly Property Adapter() As Global.System.Data.SqlClient.SqlDataAdapter
            Get
                If (Me._adapter Is Nothing) Then
                    Me.InitAdapter
                End If
                Return Me._adapter
            End Get
        End Property

        Public Property Connection() As Global.System.Data.SqlClient.SqlConnection
            Get
                If (Me._connection Is Nothing) Then
                    Me.InitConnection
                End If
                Return Me._connection
            End Get
            Set
                Me._connection = value
                Dim i As Integer = 0
                Do While (i < Me.CommandCollection.Length)
                    If (Not (Me.CommandCollection(i)) Is Nothing) Then
                        CType(Me.CommandCollection(i),Global.System.Data.SqlClient.SqlCommand).Connection = value
                    End If
                    i = (i + 1)
                Loop
            End Set
        End Property

        Friend Property Transaction() As Global.System.Data.SqlClient.SqlTransaction
            Get
                Return Me._transaction
            End Get
            Set
                Me._transaction = value
                Dim i As Integer = 0
                Do While (i < Me.CommandCollection.Length)
                    Me.CommandCollection(i).Transaction = Me._transaction
                    i = (i + 1)
                Loop
            End Set
        End Property

        Protected ReadOnly Property CommandCollection() As Global.System.Data.SqlClient.SqlCommand()
            Get
                If (Me._commandCollection Is Nothing) Then
                    Me.InitCommandCollection
                End If
                Return Me._commandCollection
            End Get
        End Property

        Public Property ClearBeforeFill() As Boolean
            Get
                Return Me._clearBeforeFill
            End Get
            Set
                Me._clearBeforeFill = value
            End Set
        End Property

        Private Sub InitAdapter()
            Me._adapter = New Global.System.Data.SqlClient.SqlDataAdapter()
            Dim tableMapping As Global.System.Data.Common.DataTableMapping = New Global.System.Data.Common.DataTableMapping()
            tableMapping.SourceTable = "Table"
            tableMapping.DataSetTable = "YleSaannostorivi"
            Me._adapter.TableMappings.Add(tableMapping)
        End Sub

        Private Sub InitConnection()
            Me._connection = New Global.System.Data.SqlClient.SqlConnection()
            Me._connection.ConnectionString = Global.selranix.common.My.MySettings.Default.TCM4_2005ConnectionString
        End Sub

        Private Sub InitCommandCollection()
            Me._commandCollection = New Global.System.Data.SqlClient.SqlCommand(2) {}
            Me._commandCollection(0) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(0).Connection = Me.Connection
            Me._commandCollection(0).CommandText = "SELECT ID, YleSaannosto_ID, Panoslaji, Panos, Panosalaryhma, Koodi, Erittelykoodi, Littera, Yksikko, Summaus, JarjestysNro, Luokka, RakenneLuokka, RakenneKoodi FROM YleSaannostoRivi WHERE (YleSaannosto_ID = @YleSaannosto_ID) ORDER BY JarjestysNro, ID"
            Me._commandCollection(0).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(0).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@YleSaannosto_ID", Global.System.Data.SqlDbType.Int))
            Me._commandCollection(1) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(1).Connection = Me.Connection
            Me._commandCollection(1).CommandText = "UPDATE YleSaannostoRivi SET Panoslaji = @Panoslaji, Panos = @Panos, Panosalaryhma = @Panosalaryhma, Koodi = @Koodi, Erittelykoodi = @Erittelykoodi, Littera = @Littera, Yksikko = @Yksikko, Summaus = @Summaus, JarjestysNro = @JarjestysNro, Luokka = @Luokka, RakenneLuokka = @RakenneLuokka, RakenneKoodi = @RakenneKoodi WHERE (ID = @Original_ID)"
            Me._commandCollection(1).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Panoslaji", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Panos", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Panosalaryhma", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Koodi", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Erittelykoodi", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Littera", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Yksikko", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Summaus", Global.System.Data.SqlDbType.SmallInt))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@JarjestysNro", Global.System.Data.SqlDbType.Float))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Luokka", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@RakenneLuokka", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@RakenneKoodi", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Original_ID", Global.System.Data.SqlDbType.Int))
            Me._commandCollection(2) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(2).Connection = Me.Connection
            Me._commandCollection(2).CommandText = "DELETE FROM YleSaannostoRivi WHERE (ID = @Original_ID)"
            Me._commandCollection(2).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(2).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Original_ID", Global.System.Data.SqlDbType.Int))
        End Sub

        Public Overloads Overridable Function FillByYleSaannosto(ByVal dataTable As dsYle.YleSaannostoriviDataTable, ByVal YleSaannosto_ID As Integer) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(YleSaannosto_ID,Integer)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function

        Public Overloads Overridable Function GetDataByYleSaannosto(ByVal YleSaannosto_ID As Integer) As dsYle.YleSaannostoriviDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(YleSaannosto_ID,Integer)
            Dim dataTable As dsYle.YleSaannostoriviDataTable = New dsYle.YleSaannostoriviDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function

        Public Overloads Overridable Function UpdateYleSaannostoRivi(ByVal Panoslaji As String, ByVal Panos As String, ByVal Panosalaryhma As String, ByVal Koodi As String, ByVal Erittelykoodi As String, ByVal Littera As String, ByVal Yksikko As String, ByVal Summaus As Short, ByVal JarjestysNro As Global.System.Nullable(Of Double), ByVal Luokka As String, ByVal RakenneLuokka As String, ByVal RakenneKoodi As String, ByVal Original_ID As Integer) As Integer
            Dim command As Global.System.Data.SqlClient.SqlCommand = Me.CommandCollection(1)
            If (Panoslaji Is Nothing) Then
                command.Parameters(0).Value = Global.System.DBNull.Value
            Else
                command.Parameters(0).Value = CType(Panoslaji,String)
            End If
            If (Panos Is Nothing) Then
                command.Parameters(1).Value = Global.System.DBNull.Value
            Else
                command.Parameters(1).Value = CType(Panos,String)
            End If
            If (Panosalaryhma Is Nothing) Then
                command.Parameters(2).Value = Global.System.DBNull.Value
            Else
                command.Parameters(2).Value = CType(Panosalaryhma,String)
            End If
            If (Koodi Is Nothing) Then
                command.Parameters(3).Value = Global.System.DBNull.Value
            Else
                command.Parameters(3).Value = CType(Koodi,String)
            End If
            If (Erittelykoodi Is Nothing) Then
                command.Parameters(4).Value = Global.System.DBNull.Value
            Else
                command.Parameters(4).Value = CType(Erittelykoodi,String)
            End If
            If (Littera Is Nothing) Then
                command.Parameters(5).Value = Global.System.DBNull.Value
            Else
                command.Parameters(5).Value = CType(Littera,String)
            End If
            If (Yksikko Is Nothing) Then
                command.Parameters(6).Value = Global.System.DBNull.Value
            Else
                command.Parameters(6).Value = CType(Yksikko,String)
            End If
            command.Parameters(7).Value = CType(Summaus,Short)
            If (JarjestysNro.HasValue = true) Then
                command.Parameters(8).Value = CType(JarjestysNro.Value,Double)
            Else
                command.Parameters(8).Value = Global.System.DBNull.Value
            End If
            If (Luokka Is Nothing) Then
                command.Parameters(9).Value = Global.System.DBNull.Value
            Else
                command.Parameters(9).Value = CType(Luokka,String)
            End If
            If (RakenneLuokka Is Nothing) Then
                command.Parameters(10).Value = Global.System.DBNull.Value
            Else
                command.Parameters(10).Value = CType(RakenneLuokka,String)
            End If
            If (RakenneKoodi Is Nothing) Then
                command.Parameters(11).Value = Global.System.DBNull.Value
            Else
                command.Parameters(11).Value = CType(RakenneKoodi,String)
            End If
            command.Parameters(12).Value = CType(Original_ID,Integer)
            Dim previousConnectionState As Global.System.Data.ConnectionState = command.Connection.State
            If ((command.Connection.State And Global.System.Data.ConnectionState.Open) _
                        <> Global.System.Data.ConnectionState.Open) Then
                command.Connection.Open
            End If
            Dim returnValue As Integer
            Try
                returnValue = command.ExecuteNonQuery
            Finally
                If (previousConnectionState = Global.System.Data.ConnectionState.Closed) Then
                    command.Connection.Close
                End If
            End Try
            Return returnValue
        End Function

        Public Overloads Overridable Function DeleteYleSaannostoRivi(ByVal Original_ID As Integer) As Integer
            Dim command As Global.System.Data.SqlClient.SqlCommand = Me.CommandCollection(2)
            command.Parameters(0).Value = CType(Original_ID,Integer)
            Dim previousConnectionState As Global.System.Data.ConnectionState = command.Connection.State
            If ((command.Connection.State And Global.System.Data.ConnectionState.Open) _
                        <> Global.System.Data.ConnectionState.Open) Then
                command.Connection.Open
            End If
            Dim returnValue As Integer
            Try
                returnValue = command.ExecuteNonQuery
            Finally
                If (previousConnectionState = Global.System.Data.ConnectionState.Closed) Then
                    command.Connection.Close
                End If
            End Try
            Return returnValue
        End Function

    End Class

    Partial Public Class YleKustannusLajiTableAdapter
        Inherits Global.System.ComponentModel.Component

        Private WithEvents _adapter As Global.System.Data.SqlClient.SqlDataAdapter

        Private _connection As Global.System.Data.SqlClient.SqlConnection

        Private _transaction As Global.System.Data.SqlClient.SqlTransaction

        Private _commandCollection() As Global.System.Data.SqlClient.SqlCommand

        Private _clearBeforeFill As Boolean

        Public Sub New()
            MyBase.New
            Me.ClearBeforeFill = true
        End Sub

        Protected Friend ReadOnly Property Adapter() As Global.System.Data.SqlClient.SqlDataAdapter
            Get
                If (Me._adapter Is Nothing) Then
                    Me.InitAdapter
                End If
                Return Me._adapter
            End Get
        End Property

        Public Property Connection() As Global.System.Data.SqlClient.SqlConnection
            Get
                If (Me._connection Is Nothing) Then
                    Me.InitConnection
                End If
                Return Me._connection
            End Get
            Set
                Me._connection = value
                Dim i As Integer = 0
                Do While (i < Me.CommandCollection.Length)
                    If (Not (Me.CommandCollection(i)) Is Nothing) Then
                        CType(Me.CommandCollection(i),Global.System.Data.SqlClient.SqlCommand).Connection = value
                    End If
                    i = (i + 1)
                Loop
            End Set
        End Property

        Friend Property Transaction() As Global.System.Data.SqlClient.SqlTransaction
            Get
                Return Me._transaction
            End Get
            Set
                Me._transaction = value
                Dim i As Integer = 0
                Do While (i < Me.CommandCollection.Length)
                    Me.CommandCollection(i).Transaction = Me._transaction
                    i = (i + 1)
                Loop
            End Set
        End Property

        Protected ReadOnly Property CommandCollection() As Global.System.Data.SqlClient.SqlCommand()
            Get
                If (Me._commandCollection Is Nothing) Then
                    Me.InitCommandCollection
                End If
                Return Me._commandCollection
            End Get
        End Property

        Public Property ClearBeforeFill() As Boolean
            Get
                Return Me._clearBeforeFill
            End Get
            Set
                Me._clearBeforeFill = value
            End Set
        End Property

        Private Sub InitAdapter()
            Me._adapter = New Global.System.Data.SqlClient.SqlDataAdapter()
            Dim tableMapping As Global.System.Data.Common.DataTableMapping = New Global.System.Data.Common.DataTableMapping()
            tableMapping.SourceTable = "Table"
            tableMapping.DataSetTable = "YleKustannusLaji"
            Me._adapter.TableMappings.Add(tableMapping)
        End Sub

        Private Sub InitConnection()
            Me._connection = New Global.System.Data.SqlClient.SqlConnection()
            Me._connection.ConnectionString = Global.selranix.common.My.MySettings.Default.TCM4_2005ConnectionString
        End Sub

        Private Sub InitCommandCollection()
            Me._commandCollection = New Global.System.Data.SqlClient.SqlCommand(0) {}
            Me._commandCollection(0) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(0).Connection = Me.Connection
            Me._commandCollection(0).CommandText = "SELECT * FROM YleKustannusLaji WHERE (YleNimikkeisto_ID = @YleNimikkeisto_ID)"
            Me._commandCollection(0).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(0).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@YleNimikkeisto_ID", Global.System.Data.SqlDbType.NVarChar))
        End Sub

        Public Overloads Overridable Function FillByYleNimikkeistoID(ByVal dataTable As dsYle.YleKustannusLajiDataTable, ByVal YleNimikkeisto_ID As String) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            If (YleNimikkeisto_ID Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(0).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(0).Value = CType(YleNimikkeisto_ID,String)
            End If
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function

        Public Overloads Overridable Function GetDataByYleNimikkeistoID(ByVal YleNimikkeisto_ID As String) As dsYle.YleKustannusLajiDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            If (YleNimikkeisto_ID Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(0).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(0).Value = CType(YleNimikkeisto_ID,String)
            End If
            Dim dataTable As dsYle.YleKustannusLajiDataTable = New dsYle.YleKustannusLajiDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function

    End Class

    Partial Public Class YleNimikkeistoRyhmaTableAdapter
        Inherits Global.System.ComponentModel.Component

        Private WithEvents _adapter As Global.System.Data.SqlClient.SqlDataAdapter

        Private _connection As Global.System.Data.SqlClient.SqlConnection

        Private _transaction As Global.System.Data.SqlClient.SqlTransaction

        Private _commandCollection() As Global.System.Data.SqlClient.SqlCommand

        Private _clearBeforeFill As Boolean

        Public Sub New()
            MyBase.New
            Me.ClearBeforeFill = true
        End Sub

        Protected Friend ReadOnly Property Adapter() As Global.System.Data.SqlClient.SqlDataAdapter
            Get
                If (Me._adapter Is Nothing) Then
                    Me.InitAdapter
                End If
                Return Me._adapter
            End Get
        End Property

        Public Property Connection() As Global.System.Data.SqlClient.SqlConnection
            Get
                If (Me._connection Is Nothing) Then
                    Me.InitConnection
                End If
                Return Me._connection
            End Get
            Set
                Me._connection = value
                Dim i As Integer = 0
                Do While (i < Me.CommandCollection.Length)
                    If (Not (Me.CommandCollection(i)) Is Nothing) Then
                        CType(Me.CommandCollection(i),Global.System.Data.SqlClient.SqlCommand).Connection = value
                    End If
                    i = (i + 1)
                Loop
            End Set
        End Property

        Friend Property Transaction() As Global.System.Data.SqlClient.SqlTransaction
            Get
                Return Me._transaction
            End Get
            Set
                Me._transaction = value
                Dim i As Integer = 0
                Do While (i < Me.CommandCollection.Length)
                    Me.CommandCollection(i).Transaction = Me._transaction
                    i = (i + 1)
                Loop
            End Set
        End Property

        Protected ReadOnly Property CommandCollection() As Global.System.Data.SqlClient.SqlCommand()
            Get
                If (Me._commandCollection Is Nothing) Then
                    Me.InitCommandCollection
                End If
                Return Me._commandCollection
            End Get
        End Property

        Public Property ClearBeforeFill() As Boolean
            Get
                Return Me._clearBeforeFill
            End Get
            Set
                Me._clearBeforeFill = value
            End Set
        End Property

        Private Sub InitAdapter()
            Me._adapter = New Global.System.Data.SqlClient.SqlDataAdapter()
            Dim tableMapping As Global.System.Data.Common.DataTableMapping = New Global.System.Data.Common.DataTableMapping()
            tableMapping.SourceTable = "Table"
            tableMapping.DataSetTable = "YleNimikkeistoRyhma"
            Me._adapter.TableMappings.Add(tableMapping)
        End Sub

        Private Sub InitConnection()
            Me._connection = New Global.System.Data.SqlClient.SqlConnection()
            Me._connection.ConnectionString = Global.selranix.common.My.MySettings.Default.TCM4_2005ConnectionString
        End Sub

        Private Sub InitCommandCollection()
            Me._commandCollection = New Global.System.Data.SqlClient.SqlCommand(0) {}
            Me._commandCollection(0) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(0).Connection = Me.Connection
            Me._commandCollection(0).CommandText = "SELECT YleNimikkeistoRyhma.*, (SELECT Description FROM YleNimikkeistoRyhmaReportHeading INNER JOIN YleReportHeading ON YleNimikkeistoRyhmaReportHeading.YleReportHeading_ID = YleReportHeading.YleReportHeading_ID WHERE YleNimikkeistoRyhmaReportHeading.YleNimikkeistoRyhma_ID = YleNimikkeistoRyhma.ID) AS ReportHeading FROM YleNimikkeistoRyhma WHERE (YleNimikkeisto_ID = @YleNimikkeisto_ID)"
            Me._commandCollection(0).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(0).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@YleNimikkeisto_ID", Global.System.Data.SqlDbType.NVarChar))
        End Sub

        Public Overloads Overridable Function FillYleNimikkeistoID(ByVal dataTable As dsYle.YleNimikkeistoRyhmaDataTable, ByVal YleNimikkeisto_ID As String) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            If (YleNimikkeisto_ID Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(0).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(0).Value = CType(YleNimikkeisto_ID,String)
            End If
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function

        Public Overloads Overridable Function GetDataYleNimikkeistoID(ByVal YleNimikkeisto_ID As String) As dsYle.YleNimikkeistoRyhmaDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            If (YleNimikkeisto_ID Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(0).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(0).Value = CType(YleNimikkeisto_ID,String)
            End If
            Dim dataTable As dsYle.YleNimikkeistoRyhmaDataTable = New dsYle.YleNimikkeistoRyhmaDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function

    End Class

    Partial Public Class YleReportHeadingTableAdapter
        Inherits Global.System.ComponentModel.Component

        Private WithEvents _adapter As Global.System.Data.SqlClient.SqlDataAdapter

        Private _connection As Global.System.Data.SqlClient.SqlConnection

        Private _transaction As Global.System.Data.SqlClient.SqlTransaction

        Private _commandCollection() As Global.System.Data.SqlClient.SqlCommand

        Private _clearBeforeFill As Boolean

        Public Sub New()
            MyBase.New
            Me.ClearBeforeFill = true
        End Sub

        Protected Friend ReadOnly Property Adapter() As Global.System.Data.SqlClient.SqlDataAdapter
            Get
                If (Me._adapter Is Nothing) Then
                    Me.InitAdapter
                End If
                Return Me._adapter
            End Get
        End Property

        Public Property Connection() As Global.System.Data.SqlClient.SqlConnection
            Get
                If (Me._connection Is Nothing) Then
                    Me.InitConnection
                End If
                Return Me._connection
            End Get
            Set
                Me._connection = value
                Dim i As Integer = 0
                Do While (i < Me.CommandCollection.Length)
                    If (Not (Me.CommandCollection(i)) Is Nothing) Then
                        CType(Me.CommandCollection(i),Global.System.Data.SqlClient.SqlCommand).Connection = value
                    End If
                    i = (i + 1)
                Loop
            End Set
        End Property

        Friend Property Transaction() As Global.System.Data.SqlClient.SqlTransaction
            Get
                Return Me._transaction
            End Get
            Set
                Me._transaction = value
                Dim i As Integer = 0
                Do While (i < Me.CommandCollection.Length)
                    Me.CommandCollection(i).Transaction = Me._transaction
                    i = (i + 1)
                Loop
            End Set
        End Property

        Protected ReadOnly Property CommandCollection() As Global.System.Data.SqlClient.SqlCommand()
            Get
                If (Me._commandCollection Is Nothing) Then
                    Me.InitCommandCollection
                End If
                Return Me._commandCollection
            End Get
        End Property

        Public Property ClearBeforeFill() As Boolean
            Get
                Return Me._clearBeforeFill
            End Get
            Set
                Me._clearBeforeFill = value
            End Set
        End Property

        Private Sub InitAdapter()
            Me._adapter = New Global.System.Data.SqlClient.SqlDataAdapter()
            Dim tableMapping As Global.System.Data.Common.DataTableMapping = New Global.System.Data.Common.DataTableMapping()
            tableMapping.SourceTable = "Table"
            tableMapping.DataSetTable = "YleReportHeading"
            Me._adapter.TableMappings.Add(tableMapping)
        End Sub

        Private Sub InitConnection()
            Me._connection = New Global.System.Data.SqlClient.SqlConnection()
            Me._connection.ConnectionString = Global.selranix.common.My.MySettings.Default.TCM4_2005ConnectionString
        End Sub

        Private Sub InitCommandCollection()
            Me._commandCollection = New Global.System.Data.SqlClient.SqlCommand(0) {}
            Me._commandCollection(0) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(0).Connection = Me.Connection
            Me._commandCollection(0).CommandText = "SELECT * FROM YleReportHeading WHERE (YleNimikkeisto_ID = @YleNimikkeisto_ID) ORDER BY OrderNumber"
            Me._commandCollection(0).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(0).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@YleNimikkeisto_ID", Global.System.Data.SqlDbType.NVarChar))
        End Sub

        Public Overloads Overridable Function FillByYleNimikkeistoID(ByVal dataTable As dsYle.YleReportHeadingDataTable, ByVal YleNimikkeisto_ID As String) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            If (YleNimikkeisto_ID Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(0).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(0).Value = CType(YleNimikkeisto_ID,String)
            End If
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function

        Public Overloads Overridable Function GetDataByYleNimikkeistoID(ByVal YleNimikkeisto_ID As String) As dsYle.YleReportHeadingDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            If (YleNimikkeisto_ID Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(0).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(0).Value = CType(YleNimikkeisto_ID,String)
            End If
            Dim dataTable As dsYle.YleReportHeadingDataTable = New dsYle.YleReportHeadingDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function

    End Class

End Namespace
