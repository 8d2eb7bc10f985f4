Option Strict Off
Option Explicit On
'Typed data set dsCustomerField in the generated style of System.Data.Design.TypedDataSetGenerator: the tables, columns and
'adapter queries that the code of this part calls.

Partial Public Class dsCustomerField
    Inherits Global.System.Data.DataSet

    Private tableAsiakaskentta As AsiakaskenttaDataTable
    Private tableYleCustomerField As YleCustomerFieldDataTable

    Public Sub New()
        MyBase.New
        Me.DataSetName = "dsCustomerField"
        Me.tableAsiakaskentta = New AsiakaskenttaDataTable()
        MyBase.Tables.Add(Me.tableAsiakaskentta)
        Me.tableYleCustomerField = New YleCustomerFieldDataTable()
        MyBase.Tables.Add(Me.tableYleCustomerField)
    End Sub

    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Asiakaskentta() As AsiakaskenttaDataTable
        Get
            Return Me.tableAsiakaskentta
        End Get
    End Property

    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property YleCustomerField() As YleCustomerFieldDataTable
        Get
            Return Me.tableYleCustomerField
        End Get
    End Property

    Partial Public Class AsiakaskenttaDataTable
        Inherits Global.System.Data.TypedTableBase(Of AsiakaskenttaRow)

        Private columnAsiakaskentta_ID As Global.System.Data.DataColumn
        Private columnTunnus As Global.System.Data.DataColumn
        Private columnProjekti_ID As Global.System.Data.DataColumn
        Private columnArvoS As Global.System.Data.DataColumn
        Private columnArvoN As Global.System.Data.DataColumn
        Private columnTyyppi As Global.System.Data.DataColumn
        Private columnAlakohde_ID As Global.System.Data.DataColumn
        Private columnArvoD As Global.System.Data.DataColumn

        Public Sub New()
            MyBase.New
            Me.TableName = "Asiakaskentta"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        Public ReadOnly Property Asiakaskentta_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnAsiakaskentta_ID
            End Get
        End Property

        Public ReadOnly Property TunnusColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTunnus
            End Get
        End Property

        Public ReadOnly Property Projekti_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProjekti_ID
            End Get
        End Property

        Public ReadOnly Property ArvoSColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnArvoS
            End Get
        End Property

        Public ReadOnly Property ArvoNColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnArvoN
            End Get
        End Property

        Public ReadOnly Property TyyppiColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTyyppi
            End Get
        End Property

        Public ReadOnly Property Alakohde_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnAlakohde_ID
            End Get
        End Property

        Public ReadOnly Property ArvoDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnArvoD
            End Get
        End Property

        <Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As AsiakaskenttaRow
            Get
                Return CType(Me.Rows(index),AsiakaskenttaRow)
            End Get
        End Property

        Public Overloads Sub AddAsiakaskenttaRow(ByVal row As AsiakaskenttaRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewAsiakaskenttaRow() As AsiakaskenttaRow
            Return CType(Me.NewRow,AsiakaskenttaRow)
        End Function

        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As AsiakaskenttaDataTable = CType(MyBase.Clone,AsiakaskenttaDataTable)
            cln.InitVars
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New AsiakaskenttaDataTable()
        End Function

        Friend Sub InitVars()
            Me.columnAsiakaskentta_ID = MyBase.Columns("Asiakaskentta_ID")
            Me.columnTunnus = MyBase.Columns("Tunnus")
            Me.columnProjekti_ID = MyBase.Columns("Projekti_ID")
            Me.columnArvoS = MyBase.Columns("ArvoS")
            Me.columnArvoN = MyBase.Columns("ArvoN")
            Me.columnTyyppi = MyBase.Columns("Tyyppi")
            Me.columnAlakohde_ID = MyBase.Columns("Alakohde_ID")
            Me.columnArvoD = MyBase.Columns("ArvoD")
        End Sub

        Private Sub InitClass()
            Me.columnAsiakaskentta_ID = New Global.System.Data.DataColumn("Asiakaskentta_ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAsiakaskentta_ID)
            Me.columnTunnus = New Global.System.Data.DataColumn("Tunnus", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTunnus)
            Me.columnProjekti_ID = New Global.System.Data.DataColumn("Projekti_ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProjekti_ID)
            Me.columnArvoS = New Global.System.Data.DataColumn("ArvoS", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnArvoS)
            Me.columnArvoN = New Global.System.Data.DataColumn("ArvoN", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnArvoN)
            Me.columnTyyppi = New Global.System.Data.DataColumn("Tyyppi", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTyyppi)
            Me.columnAlakohde_ID = New Global.System.Data.DataColumn("Alakohde_ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAlakohde_ID)
            Me.columnArvoD = New Global.System.Data.DataColumn("ArvoD", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnArvoD)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnAsiakaskentta_ID}, true))
            Me.columnAsiakaskentta_ID.AllowDBNull = false
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New AsiakaskenttaRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(AsiakaskenttaRow)
        End Function
    End Class

    Partial Public Class AsiakaskenttaRow
        Inherits Global.System.Data.DataRow

        Private tableAsiakaskentta As AsiakaskenttaDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableAsiakaskentta = CType(Me.Table,AsiakaskenttaDataTable)
        End Sub

        Public Property Asiakaskentta_ID() As Integer
            Get
                If Me.IsNull(Me.tableAsiakaskentta.Asiakaskentta_IDColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableAsiakaskentta.Asiakaskentta_IDColumn),Integer)
            End Get
            Set
                Me(Me.tableAsiakaskentta.Asiakaskentta_IDColumn) = value
            End Set
        End Property

        Public Property Asiakaskentta_ID_Nullable() As Global.System.Nullable(Of Integer)
            Get
                If Me.IsNull(Me.tableAsiakaskentta.Asiakaskentta_IDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableAsiakaskentta.Asiakaskentta_IDColumn),Integer)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableAsiakaskentta.Asiakaskentta_IDColumn) = value.Value
                Else
                    Me(Me.tableAsiakaskentta.Asiakaskentta_IDColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsAsiakaskentta_IDNull() As Boolean
            Return Me.IsNull(Me.tableAsiakaskentta.Asiakaskentta_IDColumn)
        End Function

        Public Sub SetAsiakaskentta_IDNull()
            Me(Me.tableAsiakaskentta.Asiakaskentta_IDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Tunnus() As String
            Get
                If Me.IsNull(Me.tableAsiakaskentta.TunnusColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableAsiakaskentta.TunnusColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableAsiakaskentta.TunnusColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableAsiakaskentta.TunnusColumn) = value
                End If
            End Set
        End Property

        Public Function IsTunnusNull() As Boolean
            Return Me.IsNull(Me.tableAsiakaskentta.TunnusColumn)
        End Function

        Public Sub SetTunnusNull()
            Me(Me.tableAsiakaskentta.TunnusColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Projekti_ID() As Integer
            Get
                If Me.IsNull(Me.tableAsiakaskentta.Projekti_IDColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableAsiakaskentta.Projekti_IDColumn),Integer)
            End Get
            Set
                Me(Me.tableAsiakaskentta.Projekti_IDColumn) = value
            End Set
        End Property

        Public Property Projekti_ID_Nullable() As Global.System.Nullable(Of Integer)
            Get
                If Me.IsNull(Me.tableAsiakaskentta.Projekti_IDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableAsiakaskentta.Projekti_IDColumn),Integer)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableAsiakaskentta.Projekti_IDColumn) = value.Value
                Else
                    Me(Me.tableAsiakaskentta.Projekti_IDColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsProjekti_IDNull() As Boolean
            Return Me.IsNull(Me.tableAsiakaskentta.Projekti_IDColumn)
        End Function

        Public Sub SetProjekti_IDNull()
            Me(Me.tableAsiakaskentta.Projekti_IDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property ArvoS() As String
            Get
                If Me.IsNull(Me.tableAsiakaskentta.ArvoSColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableAsiakaskentta.ArvoSColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableAsiakaskentta.ArvoSColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableAsiakaskentta.ArvoSColumn) = value
                End If
            End Set
        End Property

        Public Function IsArvoSNull() As Boolean
            Return Me.IsNull(Me.tableAsiakaskentta.ArvoSColumn)
        End Function

        Public Sub SetArvoSNull()
            Me(Me.tableAsiakaskentta.ArvoSColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property ArvoN() As Double
            Get
                If Me.IsNull(Me.tableAsiakaskentta.ArvoNColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableAsiakaskentta.ArvoNColumn),Double)
            End Get
            Set
                Me(Me.tableAsiakaskentta.ArvoNColumn) = value
            End Set
        End Property

        Public Property ArvoN_Nullable() As Global.System.Nullable(Of Double)
            Get
                If Me.IsNull(Me.tableAsiakaskentta.ArvoNColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableAsiakaskentta.ArvoNColumn),Double)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableAsiakaskentta.ArvoNColumn) = value.Value
                Else
                    Me(Me.tableAsiakaskentta.ArvoNColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsArvoNNull() As Boolean
            Return Me.IsNull(Me.tableAsiakaskentta.ArvoNColumn)
        End Function

        Public Sub SetArvoNNull()
            Me(Me.tableAsiakaskentta.ArvoNColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Tyyppi() As Integer
            Get
                If Me.IsNull(Me.tableAsiakaskentta.TyyppiColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableAsiakaskentta.TyyppiColumn),Integer)
            End Get
            Set
                Me(Me.tableAsiakaskentta.TyyppiColumn) = value
            End Set
        End Property

        Public Property Tyyppi_Nullable() As Global.System.Nullable(Of Integer)
            Get
                If Me.IsNull(Me.tableAsiakaskentta.TyyppiColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableAsiakaskentta.TyyppiColumn),Integer)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableAsiakaskentta.TyyppiColumn) = value.Value
                Else
                    Me(Me.tableAsiakaskentta.TyyppiColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsTyyppiNull() As Boolean
            Return Me.IsNull(Me.tableAsiakaskentta.TyyppiColumn)
        End Function

        Public Sub SetTyyppiNull()
            Me(Me.tableAsiakaskentta.TyyppiColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Alakohde_ID() As Integer
            Get
                If Me.IsNull(Me.tableAsiakaskentta.Alakohde_IDColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableAsiakaskentta.Alakohde_IDColumn),Integer)
            End Get
            Set
                Me(Me.tableAsiakaskentta.Alakohde_IDColumn) = value
            End Set
        End Property

        Public Property Alakohde_ID_Nullable() As Global.System.Nullable(Of Integer)
            Get
                If Me.IsNull(Me.tableAsiakaskentta.Alakohde_IDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableAsiakaskentta.Alakohde_IDColumn),Integer)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableAsiakaskentta.Alakohde_IDColumn) = value.Value
                Else
                    Me(Me.tableAsiakaskentta.Alakohde_IDColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsAlakohde_IDNull() As Boolean
            Return Me.IsNull(Me.tableAsiakaskentta.Alakohde_IDColumn)
        End Function

        Public Sub SetAlakohde_IDNull()
            Me(Me.tableAsiakaskentta.Alakohde_IDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property ArvoD() As Date
            Get
                If Me.IsNull(Me.tableAsiakaskentta.ArvoDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableAsiakaskentta.ArvoDColumn),Date)
            End Get
            Set
                Me(Me.tableAsiakaskentta.ArvoDColumn) = value
            End Set
        End Property

        Public Property ArvoD_Nullable() As Global.System.Nullable(Of Date)
            Get
                If Me.IsNull(Me.tableAsiakaskentta.ArvoDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableAsiakaskentta.ArvoDColumn),Date)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableAsiakaskentta.ArvoDColumn) = value.Value
                Else
                    Me(Me.tableAsiakaskentta.ArvoDColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsArvoDNull() As Boolean
            Return Me.IsNull(Me.tableAsiakaskentta.ArvoDColumn)
        End Function

        Public Sub SetArvoDNull()
            Me(Me.tableAsiakaskentta.ArvoDColumn) = Global.System.Convert.DBNull
        End Sub

    End Class

    Partial Public Class YleCustomerFieldDataTable
        Inherits Global.System.Data.TypedTableBase(Of YleCustomerFieldRow)

        Private columnYleCustomerField_ID As Global.System.Data.DataColumn
        Private columnYleNimikkeisto_ID As Global.System.Data.DataColumn
        Private columnCode As Global.System.Data.DataColumn
        Private columnDataS As Global.System.Data.DataColumn
        Private columnDataN As Global.System.Data.DataColumn
        Private columnDataD As Global.System.Data.DataColumn

        Public Sub New()
            MyBase.New
            Me.TableName = "YleCustomerField"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        Public ReadOnly Property YleCustomerField_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnYleCustomerField_ID
            End Get
        End Property

        Public ReadOnly Property YleNimikkeisto_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnYleNimikkeisto_ID
            End Get
        End Property

        Public ReadOnly Property CodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCode
            End Get
        End Property

        Public ReadOnly Property DataSColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDataS
            End Get
        End Property

        Public ReadOnly Property DataNColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDataN
            End Get
        End Property

        Public ReadOnly Property DataDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDataD
            End Get
        End Property

        <Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As YleCustomerFieldRow
            Get
                Return CType(Me.Rows(index),YleCustomerFieldRow)
            End Get
        End Property

        Public Overloads Sub AddYleCustomerFieldRow(ByVal row As YleCustomerFieldRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewYleCustomerFieldRow() As YleCustomerFieldRow
            Return CType(Me.NewRow,YleCustomerFieldRow)
        End Function

        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As YleCustomerFieldDataTable = CType(MyBase.Clone,YleCustomerFieldDataTable)
            cln.InitVars
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New YleCustomerFieldDataTable()
        End Function

        Friend Sub InitVars()
            Me.columnYleCustomerField_ID = MyBase.Columns("YleCustomerField_ID")
            Me.columnYleNimikkeisto_ID = MyBase.Columns("YleNimikkeisto_ID")
            Me.columnCode = MyBase.Columns("Code")
            Me.columnDataS = MyBase.Columns("DataS")
            Me.columnDataN = MyBase.Columns("DataN")
            Me.columnDataD = MyBase.Columns("DataD")
        End Sub

        Private Sub InitClass()
            Me.columnYleCustomerField_ID = New Global.System.Data.DataColumn("YleCustomerField_ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnYleCustomerField_ID)
            Me.columnYleNimikkeisto_ID = New Global.System.Data.DataColumn("YleNimikkeisto_ID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnYleNimikkeisto_ID)
            Me.columnCode = New Global.System.Data.DataColumn("Code", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCode)
            Me.columnDataS = New Global.System.Data.DataColumn("DataS", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDataS)
            Me.columnDataN = New Global.System.Data.DataColumn("DataN", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDataN)
            Me.columnDataD = New Global.System.Data.DataColumn("DataD", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDataD)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnYleCustomerField_ID}, true))
            Me.columnYleCustomerField_ID.AllowDBNull = false
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New YleCustomerFieldRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(YleCustomerFieldRow)
        End Function
    End Class

    Partial Public Class YleCustomerFieldRow
        Inherits Global.System.Data.DataRow

        Private tableYleCustomerField As YleCustomerFieldDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableYleCustomerField = CType(Me.Table,YleCustomerFieldDataTable)
        End Sub

        Public Property YleCustomerField_ID() As Integer
            Get
                If Me.IsNull(Me.tableYleCustomerField.YleCustomerField_IDColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableYleCustomerField.YleCustomerField_IDColumn),Integer)
            End Get
            Set
                Me(Me.tableYleCustomerField.YleCustomerField_IDColumn) = value
            End Set
        End Property

        Public Property YleCustomerField_ID_Nullable() As Global.System.Nullable(Of Integer)
            Get
                If Me.IsNull(Me.tableYleCustomerField.YleCustomerField_IDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleCustomerField.YleCustomerField_IDColumn),Integer)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableYleCustomerField.YleCustomerField_IDColumn) = value.Value
                Else
                    Me(Me.tableYleCustomerField.YleCustomerField_IDColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsYleCustomerField_IDNull() As Boolean
            Return Me.IsNull(Me.tableYleCustomerField.YleCustomerField_IDColumn)
        End Function

        Public Sub SetYleCustomerField_IDNull()
            Me(Me.tableYleCustomerField.YleCustomerField_IDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property YleNimikkeisto_ID() As String
            Get
                If Me.IsNull(Me.tableYleCustomerField.YleNimikkeisto_IDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleCustomerField.YleNimikkeisto_IDColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableYleCustomerField.YleNimikkeisto_IDColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableYleCustomerField.YleNimikkeisto_IDColumn) = value
                End If
            End Set
        End Property

        Public Function IsYleNimikkeisto_IDNull() As Boolean
            Return Me.IsNull(Me.tableYleCustomerField.YleNimikkeisto_IDColumn)
        End Function

        Public Sub SetYleNimikkeisto_IDNull()
            Me(Me.tableYleCustomerField.YleNimikkeisto_IDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Code() As String
            Get
                If Me.IsNull(Me.tableYleCustomerField.CodeColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleCustomerField.CodeColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableYleCustomerField.CodeColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableYleCustomerField.CodeColumn) = value
                End If
            End Set
        End Property

        Public Function IsCodeNull() As Boolean
            Return Me.IsNull(Me.tableYleCustomerField.CodeColumn)
        End Function

        Public Sub SetCodeNull()
            Me(Me.tableYleCustomerField.CodeColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property DataS() As String
            Get
                If Me.IsNull(Me.tableYleCustomerField.DataSColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleCustomerField.DataSColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableYleCustomerField.DataSColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableYleCustomerField.DataSColumn) = value
                End If
            End Set
        End Property

        Public Function IsDataSNull() As Boolean
            Return Me.IsNull(Me.tableYleCustomerField.DataSColumn)
        End Function

        Public Sub SetDataSNull()
            Me(Me.tableYleCustomerField.DataSColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property DataN() As Double
            Get
                If Me.IsNull(Me.tableYleCustomerField.DataNColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableYleCustomerField.DataNColumn),Double)
            End Get
            Set
                Me(Me.tableYleCustomerField.DataNColumn) = value
            End Set
        End Property

        Public Property DataN_Nullable() As Global.System.Nullable(Of Double)
            Get
                If Me.IsNull(Me.tableYleCustomerField.DataNColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleCustomerField.DataNColumn),Double)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableYleCustomerField.DataNColumn) = value.Value
                Else
                    Me(Me.tableYleCustomerField.DataNColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsDataNNull() As Boolean
            Return Me.IsNull(Me.tableYleCustomerField.DataNColumn)
        End Function

        Public Sub SetDataNNull()
            Me(Me.tableYleCustomerField.DataNColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property DataD() As Date
            Get
                If Me.IsNull(Me.tableYleCustomerField.DataDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleCustomerField.DataDColumn),Date)
            End Get
            Set
                Me(Me.tableYleCustomerField.DataDColumn) = value
            End Set
        End Property

        Public Property DataD_Nullable() As Global.System.Nullable(Of Date)
            Get
                If Me.IsNull(Me.tableYleCustomerField.DataDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleCustomerField.DataDColumn),Date)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableYleCustomerField.DataDColumn) = value.Value
                Else
                    Me(Me.tableYleCustomerField.DataDColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsDataDNull() As Boolean
            Return Me.IsNull(Me.tableYleCustomerField.DataDColumn)
        End Function

        Public Sub SetDataDNull()
            Me(Me.tableYleCustomerField.DataDColumn) = Global.System.Convert.DBNull
        End Sub

    End Class

End Class

Namespace dsCustomerFieldTableAdapters

    Partial Public Class YleCustomerFieldTableAdapter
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
            tableMapping.DataSetTable = "YleCustomerField"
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
            Me._commandCollection(0).CommandText = "SELECT YleCustomerField_ID, YleNimikkeisto_ID, Code, DataS, DataN, DataD FROM YleCustomerField WHERE (YleNimikkeisto_ID = @YleNimikkeisto_ID) AND (Code = @Code)"
            Me._commandCollection(0).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(0).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@YleNimikkeisto_ID", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(0).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Code", Global.System.Data.SqlDbType.NVarChar))
        End Sub

        Public Overloads Overridable Function FillByYleNimikkeistoIDCode(ByVal dataTable As dsCustomerField.YleCustomerFieldDataTable, ByVal YleNimikkeisto_ID As String, ByVal Code As String) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            If (YleNimikkeisto_ID Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(0).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(0).Value = CType(YleNimikkeisto_ID,String)
            End If
            If (Code Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(1).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(1).Value = CType(Code,String)
            End If
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function

        Public Overloads Overridable Function GetDataByYleNimikkeistoIDCode(ByVal YleNimikkeisto_ID As String, ByVal Code As String) As dsCustomerField.YleCustomerFieldDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            If (YleNimikkeisto_ID Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(0).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(0).Value = CType(YleNimikkeisto_ID,String)
            End If
            If (Code Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(1).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(1).Value = CType(Code,String)
            End If
            Dim dataTable As dsCustomerField.YleCustomerFieldDataTable = New dsCustomerField.YleCustomerFieldDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function

    End Class

End Namespace
