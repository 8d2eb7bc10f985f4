Option Strict Off
Option Explicit On
'Typed data set dsProject in the generated style of System.Data.Design.TypedDataSetGenerator: the tables, columns and
'adapter queries that the code of this part calls.

Partial Public Class dsProject

    Private tableProjekti As ProjektiDataTable
    Private tableAlaKohde As AlaKohdeDataTable
    Private tableSijainti As SijaintiDataTable

    Public Sub New()
        MyBase.New
        Me.DataSetName = "dsProject"
        Me.tableProjekti = New ProjektiDataTable()
        MyBase.Tables.Add(Me.tableProjekti)
        Me.tableAlaKohde = New AlaKohdeDataTable()
        MyBase.Tables.Add(Me.tableAlaKohde)
        Me.tableSijainti = New SijaintiDataTable()
        MyBase.Tables.Add(Me.tableSijainti)
    End Sub

    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Projekti() As ProjektiDataTable
        Get
            Return Me.tableProjekti
        End Get
    End Property

    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property AlaKohde() As AlaKohdeDataTable
        Get
            Return Me.tableAlaKohde
        End Get
    End Property

    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Sijainti() As SijaintiDataTable
        Get
            Return Me.tableSijainti
        End Get
    End Property

    Partial Public Class ProjektiDataTable

        Private columnID As Global.System.Data.DataColumn
        Private columnProjektitunnus As Global.System.Data.DataColumn
        Private columnNimi As Global.System.Data.DataColumn
        Private columnVersio As Global.System.Data.DataColumn
        Private columnMuistio As Global.System.Data.DataColumn
        Private columnYleProjektiRyhma_ID As Global.System.Data.DataColumn
        Private columnYleNimikkeisto_ID As Global.System.Data.DataColumn
        Private columnYleRakennustyyppi_ID As Global.System.Data.DataColumn
        Private columnYleHanketyyppi_ID As Global.System.Data.DataColumn
        Private columnOsoite As Global.System.Data.DataColumn
        Private columnPostinumero As Global.System.Data.DataColumn
        Private columnPostitoimipaikka As Global.System.Data.DataColumn
        Private columnPerustamispaiva As Global.System.Data.DataColumn
        Private columnsalasana As Global.System.Data.DataColumn
        Private columnIndeksi As Global.System.Data.DataColumn
        Private columnOletusValuutta As Global.System.Data.DataColumn
        Private columnLaskentaValuutta As Global.System.Data.DataColumn
        Private columnPohjakurssiValuutta As Global.System.Data.DataColumn
        Private columnAlvPros As Global.System.Data.DataColumn
        Private columnInsinoorinkate As Global.System.Data.DataColumn
        Private columnPerustaUudetLitterat As Global.System.Data.DataColumn
        Private columnEiValuuttaKasittelya As Global.System.Data.DataColumn
        Private columnKayttoliittymaAsetus As Global.System.Data.DataColumn
        Private columnTarjouspaiva As Global.System.Data.DataColumn
        Private columnUrakkasumma As Global.System.Data.DataColumn
        Private columnIndeksikausi As Global.System.Data.DataColumn
        Private columnRakennusaikaKK As Global.System.Data.DataColumn
        Private columnRakennusaikaTEHKK As Global.System.Data.DataColumn
        Private columnOmakohde As Global.System.Data.DataColumn
        Private columnAlvProsOmaKohde As Global.System.Data.DataColumn
        Private columnToteutusmuoto As Global.System.Data.DataColumn
        Private columnRahoitusmuoto As Global.System.Data.DataColumn
        Private columnKalleusluokka As Global.System.Data.DataColumn
        Private columnTyyppiLuokka As Global.System.Data.DataColumn
        Private columnRakennusaika As Global.System.Data.DataColumn
        Private columnRakennusAikaAlkaa As Global.System.Data.DataColumn
        Private columnRakennusAikaPaattyy As Global.System.Data.DataColumn
        Private columnVaihe As Global.System.Data.DataColumn
        Private columnNaytaPanoskerroin As Global.System.Data.DataColumn
        Private columnYleAlue_ID As Global.System.Data.DataColumn
        Private columnStandardiAlakohde_ID As Global.System.Data.DataColumn
        Private columnKopioiStandardiAlakohteeltaHinnat As Global.System.Data.DataColumn
        Private columnTAKIndeksi As Global.System.Data.DataColumn
        Private columnTAVIndeksi As Global.System.Data.DataColumn

        Public Sub New()
            MyBase.New
            Me.TableName = "Projekti"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        Public ReadOnly Property IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnID
            End Get
        End Property

        Public ReadOnly Property ProjektitunnusColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProjektitunnus
            End Get
        End Property

        Public ReadOnly Property NimiColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNimi
            End Get
        End Property

        Public ReadOnly Property VersioColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnVersio
            End Get
        End Property

        Public ReadOnly Property MuistioColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMuistio
            End Get
        End Property

        Public ReadOnly Property YleProjektiRyhma_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnYleProjektiRyhma_ID
            End Get
        End Property

        Public ReadOnly Property YleNimikkeisto_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnYleNimikkeisto_ID
            End Get
        End Property

        Public ReadOnly Property YleRakennustyyppi_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnYleRakennustyyppi_ID
            End Get
        End Property

        Public ReadOnly Property YleHanketyyppi_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnYleHanketyyppi_ID
            End Get
        End Property

        Public ReadOnly Property OsoiteColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOsoite
            End Get
        End Property

        Public ReadOnly Property PostinumeroColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPostinumero
            End Get
        End Property

        Public ReadOnly Property PostitoimipaikkaColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPostitoimipaikka
            End Get
        End Property

        Public ReadOnly Property PerustamispaivaColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPerustamispaiva
            End Get
        End Property

        Public ReadOnly Property salasanaColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnsalasana
            End Get
        End Property

        Public ReadOnly Property IndeksiColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIndeksi
            End Get
        End Property

        Public ReadOnly Property OletusValuuttaColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOletusValuutta
            End Get
        End Property

        Public ReadOnly Property LaskentaValuuttaColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLaskentaValuutta
            End Get
        End Property

        Public ReadOnly Property PohjakurssiValuuttaColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPohjakurssiValuutta
            End Get
        End Property

        Public ReadOnly Property AlvProsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnAlvPros
            End Get
        End Property

        Public ReadOnly Property InsinoorinkateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnInsinoorinkate
            End Get
        End Property

        Public ReadOnly Property PerustaUudetLitteratColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPerustaUudetLitterat
            End Get
        End Property

        Public ReadOnly Property EiValuuttaKasittelyaColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEiValuuttaKasittelya
            End Get
        End Property

        Public ReadOnly Property KayttoliittymaAsetusColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnKayttoliittymaAsetus
            End Get
        End Property

        Public ReadOnly Property TarjouspaivaColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTarjouspaiva
            End Get
        End Property

        Public ReadOnly Property UrakkasummaColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnUrakkasumma
            End Get
        End Property

        Public ReadOnly Property IndeksikausiColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIndeksikausi
            End Get
        End Property

        Public ReadOnly Property RakennusaikaKKColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnRakennusaikaKK
            End Get
        End Property

        Public ReadOnly Property RakennusaikaTEHKKColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnRakennusaikaTEHKK
            End Get
        End Property

        Public ReadOnly Property OmakohdeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOmakohde
            End Get
        End Property

        Public ReadOnly Property AlvProsOmaKohdeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnAlvProsOmaKohde
            End Get
        End Property

        Public ReadOnly Property ToteutusmuotoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnToteutusmuoto
            End Get
        End Property

        Public ReadOnly Property RahoitusmuotoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnRahoitusmuoto
            End Get
        End Property

        Public ReadOnly Property KalleusluokkaColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnKalleusluokka
            End Get
        End Property

    End Class

    Partial Public Class ProjektiRow
        Inherits Global.System.Data.DataRow

        Private tableProjekti As ProjektiDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableProjekti = CType(Me.Table,ProjektiDataTable)
        End Sub

        Public Property ID() As Integer
            Get
                If Me.IsNull(Me.tableProjekti.IDColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableProjekti.IDColumn),Integer)
            End Get
            Set
                Me(Me.tableProjekti.IDColumn) = value
            End Set
        End Property

        Public Property ID_Nullable() As Global.System.Nullable(Of Integer)
            Get
                If Me.IsNull(Me.tableProjekti.IDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.IDColumn),Integer)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableProjekti.IDColumn) = value.Value
                Else
                    Me(Me.tableProjekti.IDColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsIDNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.IDColumn)
        End Function

        Public Sub SetIDNull()
            Me(Me.tableProjekti.IDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Projektitunnus() As String
            Get
                If Me.IsNull(Me.tableProjekti.ProjektitunnusColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.ProjektitunnusColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableProjekti.ProjektitunnusColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableProjekti.ProjektitunnusColumn) = value
                End If
            End Set
        End Property

        Public Function IsProjektitunnusNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.ProjektitunnusColumn)
        End Function

        Public Sub SetProjektitunnusNull()
            Me(Me.tableProjekti.ProjektitunnusColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Nimi() As String
            Get
                If Me.IsNull(Me.tableProjekti.NimiColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.NimiColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableProjekti.NimiColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableProjekti.NimiColumn) = value
                End If
            End Set
        End Property

        Public Function IsNimiNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.NimiColumn)
        End Function

        Public Sub SetNimiNull()
            Me(Me.tableProjekti.NimiColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Versio() As String
            Get
                If Me.IsNull(Me.tableProjekti.VersioColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.VersioColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableProjekti.VersioColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableProjekti.VersioColumn) = value
                End If
            End Set
        End Property

        Public Function IsVersioNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.VersioColumn)
        End Function

        Public Sub SetVersioNull()
            Me(Me.tableProjekti.VersioColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Muistio() As String
            Get
                If Me.IsNull(Me.tableProjekti.MuistioColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.MuistioColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableProjekti.MuistioColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableProjekti.MuistioColumn) = value
                End If
            End Set
        End Property

        Public Function IsMuistioNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.MuistioColumn)
        End Function

        Public Sub SetMuistioNull()
            Me(Me.tableProjekti.MuistioColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property YleProjektiRyhma_ID() As String
            Get
                If Me.IsNull(Me.tableProjekti.YleProjektiRyhma_IDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.YleProjektiRyhma_IDColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableProjekti.YleProjektiRyhma_IDColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableProjekti.YleProjektiRyhma_IDColumn) = value
                End If
            End Set
        End Property

        Public Function IsYleProjektiRyhma_IDNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.YleProjektiRyhma_IDColumn)
        End Function

        Public Sub SetYleProjektiRyhma_IDNull()
            Me(Me.tableProjekti.YleProjektiRyhma_IDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property YleNimikkeisto_ID() As String
            Get
                If Me.IsNull(Me.tableProjekti.YleNimikkeisto_IDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.YleNimikkeisto_IDColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableProjekti.YleNimikkeisto_IDColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableProjekti.YleNimikkeisto_IDColumn) = value
                End If
            End Set
        End Property

        Public Function IsYleNimikkeisto_IDNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.YleNimikkeisto_IDColumn)
        End Function

        Public Sub SetYleNimikkeisto_IDNull()
            Me(Me.tableProjekti.YleNimikkeisto_IDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property YleRakennustyyppi_ID() As String
            Get
                If Me.IsNull(Me.tableProjekti.YleRakennustyyppi_IDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.YleRakennustyyppi_IDColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableProjekti.YleRakennustyyppi_IDColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableProjekti.YleRakennustyyppi_IDColumn) = value
                End If
            End Set
        End Property

        Public Function IsYleRakennustyyppi_IDNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.YleRakennustyyppi_IDColumn)
        End Function

        Public Sub SetYleRakennustyyppi_IDNull()
            Me(Me.tableProjekti.YleRakennustyyppi_IDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property YleHanketyyppi_ID() As String
            Get
                If Me.IsNull(Me.tableProjekti.YleHanketyyppi_IDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.YleHanketyyppi_IDColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableProjekti.YleHanketyyppi_IDColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableProjekti.YleHanketyyppi_IDColumn) = value
                End If
            End Set
        End Property

        Public Function IsYleHanketyyppi_IDNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.YleHanketyyppi_IDColumn)
        End Function

        Public Sub SetYleHanketyyppi_IDNull()
            Me(Me.tableProjekti.YleHanketyyppi_IDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Osoite() As String
            Get
                If Me.IsNull(Me.tableProjekti.OsoiteColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.OsoiteColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableProjekti.OsoiteColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableProjekti.OsoiteColumn) = value
                End If
            End Set
        End Property

        Public Function IsOsoiteNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.OsoiteColumn)
        End Function

        Public Sub SetOsoiteNull()
            Me(Me.tableProjekti.OsoiteColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Postinumero() As String
            Get
                If Me.IsNull(Me.tableProjekti.PostinumeroColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.PostinumeroColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableProjekti.PostinumeroColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableProjekti.PostinumeroColumn) = value
                End If
            End Set
        End Property

        Public Function IsPostinumeroNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.PostinumeroColumn)
        End Function

        Public Sub SetPostinumeroNull()
            Me(Me.tableProjekti.PostinumeroColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Postitoimipaikka() As String
            Get
                If Me.IsNull(Me.tableProjekti.PostitoimipaikkaColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.PostitoimipaikkaColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableProjekti.PostitoimipaikkaColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableProjekti.PostitoimipaikkaColumn) = value
                End If
            End Set
        End Property

        Public Function IsPostitoimipaikkaNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.PostitoimipaikkaColumn)
        End Function

        Public Sub SetPostitoimipaikkaNull()
            Me(Me.tableProjekti.PostitoimipaikkaColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Perustamispaiva() As Date
            Get
                If Me.IsNull(Me.tableProjekti.PerustamispaivaColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.PerustamispaivaColumn),Date)
            End Get
            Set
                Me(Me.tableProjekti.PerustamispaivaColumn) = value
            End Set
        End Property

        Public Property Perustamispaiva_Nullable() As Global.System.Nullable(Of Date)
            Get
                If Me.IsNull(Me.tableProjekti.PerustamispaivaColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.PerustamispaivaColumn),Date)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableProjekti.PerustamispaivaColumn) = value.Value
                Else
                    Me(Me.tableProjekti.PerustamispaivaColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsPerustamispaivaNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.PerustamispaivaColumn)
        End Function

        Public Sub SetPerustamispaivaNull()
            Me(Me.tableProjekti.PerustamispaivaColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property salasana() As String
            Get
                If Me.IsNull(Me.tableProjekti.salasanaColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.salasanaColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableProjekti.salasanaColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableProjekti.salasanaColumn) = value
                End If
            End Set
        End Property

        Public Function IssalasanaNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.salasanaColumn)
        End Function

        Public Sub SetsalasanaNull()
            Me(Me.tableProjekti.salasanaColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Indeksi() As Double
            Get
                If Me.IsNull(Me.tableProjekti.IndeksiColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableProjekti.IndeksiColumn),Double)
            End Get
            Set
                Me(Me.tableProjekti.IndeksiColumn) = value
            End Set
        End Property

        Public Property Indeksi_Nullable() As Global.System.Nullable(Of Double)
            Get
                If Me.IsNull(Me.tableProjekti.IndeksiColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.IndeksiColumn),Double)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableProjekti.IndeksiColumn) = value.Value
                Else
                    Me(Me.tableProjekti.IndeksiColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsIndeksiNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.IndeksiColumn)
        End Function

        Public Sub SetIndeksiNull()
            Me(Me.tableProjekti.IndeksiColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property OletusValuutta() As String
            Get
                If Me.IsNull(Me.tableProjekti.OletusValuuttaColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.OletusValuuttaColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableProjekti.OletusValuuttaColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableProjekti.OletusValuuttaColumn) = value
                End If
            End Set
        End Property

        Public Function IsOletusValuuttaNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.OletusValuuttaColumn)
        End Function

        Public Sub SetOletusValuuttaNull()
            Me(Me.tableProjekti.OletusValuuttaColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property LaskentaValuutta() As String
            Get
                If Me.IsNull(Me.tableProjekti.LaskentaValuuttaColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.LaskentaValuuttaColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableProjekti.LaskentaValuuttaColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableProjekti.LaskentaValuuttaColumn) = value
                End If
            End Set
        End Property

        Public Function IsLaskentaValuuttaNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.LaskentaValuuttaColumn)
        End Function

        Public Sub SetLaskentaValuuttaNull()
            Me(Me.tableProjekti.LaskentaValuuttaColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property PohjakurssiValuutta() As String
            Get
                If Me.IsNull(Me.tableProjekti.PohjakurssiValuuttaColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.PohjakurssiValuuttaColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableProjekti.PohjakurssiValuuttaColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableProjekti.PohjakurssiValuuttaColumn) = value
                End If
            End Set
        End Property

        Public Function IsPohjakurssiValuuttaNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.PohjakurssiValuuttaColumn)
        End Function

        Public Sub SetPohjakurssiValuuttaNull()
            Me(Me.tableProjekti.PohjakurssiValuuttaColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property AlvPros() As Double
            Get
                If Me.IsNull(Me.tableProjekti.AlvProsColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableProjekti.AlvProsColumn),Double)
            End Get
            Set
                Me(Me.tableProjekti.AlvProsColumn) = value
            End Set
        End Property

        Public Property AlvPros_Nullable() As Global.System.Nullable(Of Double)
            Get
                If Me.IsNull(Me.tableProjekti.AlvProsColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.AlvProsColumn),Double)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableProjekti.AlvProsColumn) = value.Value
                Else
                    Me(Me.tableProjekti.AlvProsColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsAlvProsNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.AlvProsColumn)
        End Function

        Public Sub SetAlvProsNull()
            Me(Me.tableProjekti.AlvProsColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Insinoorinkate() As Short
            Get
                If Me.IsNull(Me.tableProjekti.InsinoorinkateColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableProjekti.InsinoorinkateColumn),Short)
            End Get
            Set
                Me(Me.tableProjekti.InsinoorinkateColumn) = value
            End Set
        End Property

        Public Property Insinoorinkate_Nullable() As Global.System.Nullable(Of Short)
            Get
                If Me.IsNull(Me.tableProjekti.InsinoorinkateColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.InsinoorinkateColumn),Short)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableProjekti.InsinoorinkateColumn) = value.Value
                Else
                    Me(Me.tableProjekti.InsinoorinkateColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsInsinoorinkateNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.InsinoorinkateColumn)
        End Function

        Public Sub SetInsinoorinkateNull()
            Me(Me.tableProjekti.InsinoorinkateColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property PerustaUudetLitterat() As Short
            Get
                If Me.IsNull(Me.tableProjekti.PerustaUudetLitteratColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableProjekti.PerustaUudetLitteratColumn),Short)
            End Get
            Set
                Me(Me.tableProjekti.PerustaUudetLitteratColumn) = value
            End Set
        End Property

        Public Property PerustaUudetLitterat_Nullable() As Global.System.Nullable(Of Short)
            Get
                If Me.IsNull(Me.tableProjekti.PerustaUudetLitteratColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.PerustaUudetLitteratColumn),Short)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableProjekti.PerustaUudetLitteratColumn) = value.Value
                Else
                    Me(Me.tableProjekti.PerustaUudetLitteratColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsPerustaUudetLitteratNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.PerustaUudetLitteratColumn)
        End Function

        Public Sub SetPerustaUudetLitteratNull()
            Me(Me.tableProjekti.PerustaUudetLitteratColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property EiValuuttaKasittelya() As Short
            Get
                If Me.IsNull(Me.tableProjekti.EiValuuttaKasittelyaColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableProjekti.EiValuuttaKasittelyaColumn),Short)
            End Get
            Set
                Me(Me.tableProjekti.EiValuuttaKasittelyaColumn) = value
            End Set
        End Property

        Public Property EiValuuttaKasittelya_Nullable() As Global.System.Nullable(Of Short)
            Get
                If Me.IsNull(Me.tableProjekti.EiValuuttaKasittelyaColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.EiValuuttaKasittelyaColumn),Short)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableProjekti.EiValuuttaKasittelyaColumn) = value.Value
                Else
                    Me(Me.tableProjekti.EiValuuttaKasittelyaColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsEiValuuttaKasittelyaNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.EiValuuttaKasittelyaColumn)
        End Function

        Public Sub SetEiValuuttaKasittelyaNull()
            Me(Me.tableProjekti.EiValuuttaKasittelyaColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property KayttoliittymaAsetus() As Integer
            Get
                If Me.IsNull(Me.tableProjekti.KayttoliittymaAsetusColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableProjekti.KayttoliittymaAsetusColumn),Integer)
            End Get
            Set
                Me(Me.tableProjekti.KayttoliittymaAsetusColumn) = value
            End Set
        End Property

        Public Property KayttoliittymaAsetus_Nullable() As Global.System.Nullable(Of Integer)
            Get
                If Me.IsNull(Me.tableProjekti.KayttoliittymaAsetusColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.KayttoliittymaAsetusColumn),Integer)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableProjekti.KayttoliittymaAsetusColumn) = value.Value
                Else
                    Me(Me.tableProjekti.KayttoliittymaAsetusColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsKayttoliittymaAsetusNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.KayttoliittymaAsetusColumn)
        End Function

        Public Sub SetKayttoliittymaAsetusNull()
            Me(Me.tableProjekti.KayttoliittymaAsetusColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Tarjouspaiva() As Date
            Get
                If Me.IsNull(Me.tableProjekti.TarjouspaivaColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.TarjouspaivaColumn),Date)
            End Get
            Set
                Me(Me.tableProjekti.TarjouspaivaColumn) = value
            End Set
        End Property

        Public Property Tarjouspaiva_Nullable() As Global.System.Nullable(Of Date)
            Get
                If Me.IsNull(Me.tableProjekti.TarjouspaivaColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.TarjouspaivaColumn),Date)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableProjekti.TarjouspaivaColumn) = value.Value
                Else
                    Me(Me.tableProjekti.TarjouspaivaColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsTarjouspaivaNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.TarjouspaivaColumn)
        End Function

        Public Sub SetTarjouspaivaNull()
            Me(Me.tableProjekti.TarjouspaivaColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Urakkasumma() As Double
            Get
                If Me.IsNull(Me.tableProjekti.UrakkasummaColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableProjekti.UrakkasummaColumn),Double)
            End Get
            Set
                Me(Me.tableProjekti.UrakkasummaColumn) = value
            End Set
        End Property

        Public Property Urakkasumma_Nullable() As Global.System.Nullable(Of Double)
            Get
                If Me.IsNull(Me.tableProjekti.UrakkasummaColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.UrakkasummaColumn),Double)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableProjekti.UrakkasummaColumn) = value.Value
                Else
                    Me(Me.tableProjekti.UrakkasummaColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsUrakkasummaNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.UrakkasummaColumn)
        End Function

        Public Sub SetUrakkasummaNull()
            Me(Me.tableProjekti.UrakkasummaColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Indeksikausi() As String
            Get
                If Me.IsNull(Me.tableProjekti.IndeksikausiColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.IndeksikausiColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableProjekti.IndeksikausiColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableProjekti.IndeksikausiColumn) = value
                End If
            End Set
        End Property

        Public Function IsIndeksikausiNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.IndeksikausiColumn)
        End Function

        Public Sub SetIndeksikausiNull()
            Me(Me.tableProjekti.IndeksikausiColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property RakennusaikaKK() As Double
            Get
                If Me.IsNull(Me.tableProjekti.RakennusaikaKKColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableProjekti.RakennusaikaKKColumn),Double)
            End Get
            Set
                Me(Me.tableProjekti.RakennusaikaKKColumn) = value
            End Set
        End Property

        Public Property RakennusaikaKK_Nullable() As Global.System.Nullable(Of Double)
            Get
                If Me.IsNull(Me.tableProjekti.RakennusaikaKKColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.RakennusaikaKKColumn),Double)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableProjekti.RakennusaikaKKColumn) = value.Value
                Else
                    Me(Me.tableProjekti.RakennusaikaKKColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsRakennusaikaKKNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.RakennusaikaKKColumn)
        End Function

        Public Sub SetRakennusaikaKKNull()
            Me(Me.tableProjekti.RakennusaikaKKColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property RakennusaikaTEHKK() As Double
            Get
                If Me.IsNull(Me.tableProjekti.RakennusaikaTEHKKColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableProjekti.RakennusaikaTEHKKColumn),Double)
            End Get
            Set
                Me(Me.tableProjekti.RakennusaikaTEHKKColumn) = value
            End Set
        End Property

        Public Property RakennusaikaTEHKK_Nullable() As Global.System.Nullable(Of Double)
            Get
                If Me.IsNull(Me.tableProjekti.RakennusaikaTEHKKColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.RakennusaikaTEHKKColumn),Double)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableProjekti.RakennusaikaTEHKKColumn) = value.Value
                Else
                    Me(Me.tableProjekti.RakennusaikaTEHKKColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsRakennusaikaTEHKKNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.RakennusaikaTEHKKColumn)
        End Function

        Public Sub SetRakennusaikaTEHKKNull()
            Me(Me.tableProjekti.RakennusaikaTEHKKColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Omakohde() As Short
            Get
                If Me.IsNull(Me.tableProjekti.OmakohdeColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableProjekti.OmakohdeColumn),Short)
            End Get
            Set
                Me(Me.tableProjekti.OmakohdeColumn) = value
            End Set
        End Property

        Public Property Omakohde_Nullable() As Global.System.Nullable(Of Short)
            Get
                If Me.IsNull(Me.tableProjekti.OmakohdeColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.OmakohdeColumn),Short)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableProjekti.OmakohdeColumn) = value.Value
                Else
                    Me(Me.tableProjekti.OmakohdeColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsOmakohdeNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.OmakohdeColumn)
        End Function

        Public Sub SetOmakohdeNull()
            Me(Me.tableProjekti.OmakohdeColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property AlvProsOmaKohde() As Double
            Get
                If Me.IsNull(Me.tableProjekti.AlvProsOmaKohdeColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableProjekti.AlvProsOmaKohdeColumn),Double)
            End Get
            Set
                Me(Me.tableProjekti.AlvProsOmaKohdeColumn) = value
            End Set
        End Property

        Public Property AlvProsOmaKohde_Nullable() As Global.System.Nullable(Of Double)
            Get
                If Me.IsNull(Me.tableProjekti.AlvProsOmaKohdeColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.AlvProsOmaKohdeColumn),Double)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableProjekti.AlvProsOmaKohdeColumn) = value.Value
                Else
                    Me(Me.tableProjekti.AlvProsOmaKohdeColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsAlvProsOmaKohdeNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.AlvProsOmaKohdeColumn)
        End Function

        Public Sub SetAlvProsOmaKohdeNull()
            Me(Me.tableProjekti.AlvProsOmaKohdeColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Toteutusmuoto() As String
            Get
                If Me.IsNull(Me.tableProjekti.ToteutusmuotoColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.ToteutusmuotoColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableProjekti.ToteutusmuotoColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableProjekti.ToteutusmuotoColumn) = value
                End If
            End Set
        End Property

        Public Function IsToteutusmuotoNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.ToteutusmuotoColumn)
        End Function

        Public Sub SetToteutusmuotoNull()
            Me(Me.tableProjekti.ToteutusmuotoColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Rahoitusmuoto() As String
            Get
                If Me.IsNull(Me.tableProjekti.RahoitusmuotoColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.RahoitusmuotoColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableProjekti.RahoitusmuotoColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableProjekti.RahoitusmuotoColumn) = value
                End If
            End Set
        End Property

        Public Function IsRahoitusmuotoNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.RahoitusmuotoColumn)
        End Function

        Public Sub SetRahoitusmuotoNull()
            Me(Me.tableProjekti.RahoitusmuotoColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Kalleusluokka() As String
            Get
                If Me.IsNull(Me.tableProjekti.KalleusluokkaColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.KalleusluokkaColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableProjekti.KalleusluokkaColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableProjekti.KalleusluokkaColumn) = value
                End If
            End Set
        End Property

        Public Function IsKalleusluokkaNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.KalleusluokkaColumn)
        End Function

        Public Sub SetKalleusluokkaNull()
            Me(Me.tableProjekti.KalleusluokkaColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property TyyppiLuokka() As String
            Get
                If Me.IsNull(Me.tableProjekti.TyyppiLuokkaColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.TyyppiLuokkaColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableProjekti.TyyppiLuokkaColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableProjekti.TyyppiLuokkaColumn) = value
                End If
            End Set
        End Property

        Public Function IsTyyppiLuokkaNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.TyyppiLuokkaColumn)
        End Function

        Public Sub SetTyyppiLuokkaNull()
            Me(Me.tableProjekti.TyyppiLuokkaColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Rakennusaika() As String
            Get
                If Me.IsNull(Me.tableProjekti.RakennusaikaColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.RakennusaikaColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableProjekti.RakennusaikaColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableProjekti.RakennusaikaColumn) = value
                End If
            End Set
        End Property

        Public Function IsRakennusaikaNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.RakennusaikaColumn)
        End Function

        Public Sub SetRakennusaikaNull()
            Me(Me.tableProjekti.RakennusaikaColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property RakennusAikaAlkaa() As Date
            Get
                If Me.IsNull(Me.tableProjekti.RakennusAikaAlkaaColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.RakennusAikaAlkaaColumn),Date)
            End Get
            Set
                Me(Me.tableProjekti.RakennusAikaAlkaaColumn) = value
            End Set
        End Property

        Public Property RakennusAikaAlkaa_Nullable() As Global.System.Nullable(Of Date)
            Get
                If Me.IsNull(Me.tableProjekti.RakennusAikaAlkaaColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.RakennusAikaAlkaaColumn),Date)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableProjekti.RakennusAikaAlkaaColumn) = value.Value
                Else
                    Me(Me.tableProjekti.RakennusAikaAlkaaColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsRakennusAikaAlkaaNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.RakennusAikaAlkaaColumn)
        End Function

        Public Sub SetRakennusAikaAlkaaNull()
            Me(Me.tableProjekti.RakennusAikaAlkaaColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property RakennusAikaPaattyy() As Date
            Get
                If Me.IsNull(Me.tableProjekti.RakennusAikaPaattyyColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.RakennusAikaPaattyyColumn),Date)
            End Get
            Set
                Me(Me.tableProjekti.RakennusAikaPaattyyColumn) = value
            End Set
        End Property

        Public Property RakennusAikaPaattyy_Nullable() As Global.System.Nullable(Of Date)
            Get
                If Me.IsNull(Me.tableProjekti.RakennusAikaPaattyyColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.RakennusAikaPaattyyColumn),Date)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableProjekti.RakennusAikaPaattyyColumn) = value.Value
                Else
                    Me(Me.tableProjekti.RakennusAikaPaattyyColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsRakennusAikaPaattyyNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.RakennusAikaPaattyyColumn)
        End Function

        Public Sub SetRakennusAikaPaattyyNull()
            Me(Me.tableProjekti.RakennusAikaPaattyyColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Vaihe() As String
            Get
                If Me.IsNull(Me.tableProjekti.VaiheColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.VaiheColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableProjekti.VaiheColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableProjekti.VaiheColumn) = value
                End If
            End Set
        End Property

        Public Function IsVaiheNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.VaiheColumn)
        End Function

        Public Sub SetVaiheNull()
            Me(Me.tableProjekti.VaiheColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property NaytaPanoskerroin() As Short
            Get
                If Me.IsNull(Me.tableProjekti.NaytaPanoskerroinColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableProjekti.NaytaPanoskerroinColumn),Short)
            End Get
            Set
                Me(Me.tableProjekti.NaytaPanoskerroinColumn) = value
            End Set
        End Property

        Public Property NaytaPanoskerroin_Nullable() As Global.System.Nullable(Of Short)
            Get
                If Me.IsNull(Me.tableProjekti.NaytaPanoskerroinColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.NaytaPanoskerroinColumn),Short)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableProjekti.NaytaPanoskerroinColumn) = value.Value
                Else
                    Me(Me.tableProjekti.NaytaPanoskerroinColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsNaytaPanoskerroinNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.NaytaPanoskerroinColumn)
        End Function

        Public Sub SetNaytaPanoskerroinNull()
            Me(Me.tableProjekti.NaytaPanoskerroinColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property YleAlue_ID() As String
            Get
                If Me.IsNull(Me.tableProjekti.YleAlue_IDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.YleAlue_IDColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableProjekti.YleAlue_IDColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableProjekti.YleAlue_IDColumn) = value
                End If
            End Set
        End Property

        Public Function IsYleAlue_IDNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.YleAlue_IDColumn)
        End Function

        Public Sub SetYleAlue_IDNull()
            Me(Me.tableProjekti.YleAlue_IDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property StandardiAlakohde_ID() As Integer
            Get
                If Me.IsNull(Me.tableProjekti.StandardiAlakohde_IDColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableProjekti.StandardiAlakohde_IDColumn),Integer)
            End Get
            Set
                Me(Me.tableProjekti.StandardiAlakohde_IDColumn) = value
            End Set
        End Property

        Public Property StandardiAlakohde_ID_Nullable() As Global.System.Nullable(Of Integer)
            Get
                If Me.IsNull(Me.tableProjekti.StandardiAlakohde_IDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.StandardiAlakohde_IDColumn),Integer)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableProjekti.StandardiAlakohde_IDColumn) = value.Value
                Else
                    Me(Me.tableProjekti.StandardiAlakohde_IDColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsStandardiAlakohde_IDNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.StandardiAlakohde_IDColumn)
        End Function

        Public Sub SetStandardiAlakohde_IDNull()
            Me(Me.tableProjekti.StandardiAlakohde_IDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property KopioiStandardiAlakohteeltaHinnat() As Short
            Get
                If Me.IsNull(Me.tableProjekti.KopioiStandardiAlakohteeltaHinnatColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableProjekti.KopioiStandardiAlakohteeltaHinnatColumn),Short)
            End Get
            Set
                Me(Me.tableProjekti.KopioiStandardiAlakohteeltaHinnatColumn) = value
            End Set
        End Property

        Public Property KopioiStandardiAlakohteeltaHinnat_Nullable() As Global.System.Nullable(Of Short)
            Get
                If Me.IsNull(Me.tableProjekti.KopioiStandardiAlakohteeltaHinnatColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.KopioiStandardiAlakohteeltaHinnatColumn),Short)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableProjekti.KopioiStandardiAlakohteeltaHinnatColumn) = value.Value
                Else
                    Me(Me.tableProjekti.KopioiStandardiAlakohteeltaHinnatColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsKopioiStandardiAlakohteeltaHinnatNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.KopioiStandardiAlakohteeltaHinnatColumn)
        End Function

        Public Sub SetKopioiStandardiAlakohteeltaHinnatNull()
            Me(Me.tableProjekti.KopioiStandardiAlakohteeltaHinnatColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property TAKIndeksi() As Double
            Get
                If Me.IsNull(Me.tableProjekti.TAKIndeksiColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableProjekti.TAKIndeksiColumn),Double)
            End Get
            Set
                Me(Me.tableProjekti.TAKIndeksiColumn) = value
            End Set
        End Property

        Public Property TAKIndeksi_Nullable() As Global.System.Nullable(Of Double)
            Get
                If Me.IsNull(Me.tableProjekti.TAKIndeksiColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.TAKIndeksiColumn),Double)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableProjekti.TAKIndeksiColumn) = value.Value
                Else
                    Me(Me.tableProjekti.TAKIndeksiColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsTAKIndeksiNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.TAKIndeksiColumn)
        End Function

        Public Sub SetTAKIndeksiNull()
            Me(Me.tableProjekti.TAKIndeksiColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property TAVIndeksi() As Double
            Get
                If Me.IsNull(Me.tableProjekti.TAVIndeksiColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableProjekti.TAVIndeksiColumn),Double)
            End Get
            Set
                Me(Me.tableProjekti.TAVIndeksiColumn) = value
            End Set
        End Property

        Public Property TAVIndeksi_Nullable() As Global.System.Nullable(Of Double)
            Get
                If Me.IsNull(Me.tableProjekti.TAVIndeksiColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProjekti.TAVIndeksiColumn),Double)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableProjekti.TAVIndeksiColumn) = value.Value
                Else
                    Me(Me.tableProjekti.TAVIndeksiColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsTAVIndeksiNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.TAVIndeksiColumn)
        End Function

        Public Sub SetTAVIndeksiNull()
            Me(Me.tableProjekti.TAVIndeksiColumn) = Global.System.Convert.DBNull
        End Sub

    End Class

    Partial Public Class AlaKohdeDataTable
        Inherits Global.System.Data.TypedTableBase(Of AlaKohdeRow)

        Private columnID As Global.System.Data.DataColumn
        Private columnTunnus As Global.System.Data.DataColumn
        Private columnNimi As Global.System.Data.DataColumn
        Private columnProjekti_ID As Global.System.Data.DataColumn
        Private columnMuistio As Global.System.Data.DataColumn
        Private columnMukanaLaajuusTiedoissa As Global.System.Data.DataColumn

        Public Sub New()
            MyBase.New
            Me.TableName = "AlaKohde"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        Public ReadOnly Property IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnID
            End Get
        End Property

        Public ReadOnly Property TunnusColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTunnus
            End Get
        End Property

        Public ReadOnly Property NimiColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNimi
            End Get
        End Property

        Public ReadOnly Property Projekti_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProjekti_ID
            End Get
        End Property

        Public ReadOnly Property MuistioColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMuistio
            End Get
        End Property

        Public ReadOnly Property MukanaLaajuusTiedoissaColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMukanaLaajuusTiedoissa
            End Get
        End Property

        <Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As AlaKohdeRow
            Get
                Return CType(Me.Rows(index),AlaKohdeRow)
            End Get
        End Property

        Public Overloads Sub AddAlaKohdeRow(ByVal row As AlaKohdeRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewAlaKohdeRow() As AlaKohdeRow
            Return CType(Me.NewRow,AlaKohdeRow)
        End Function

        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As AlaKohdeDataTable = CType(MyBase.Clone,AlaKohdeDataTable)
            cln.InitVars
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New AlaKohdeDataTable()
        End Function

        Friend Sub InitVars()
            Me.columnID = MyBase.Columns("ID")
            Me.columnTunnus = MyBase.Columns("Tunnus")
            Me.columnNimi = MyBase.Columns("Nimi")
            Me.columnProjekti_ID = MyBase.Columns("Projekti_ID")
            Me.columnMuistio = MyBase.Columns("Muistio")
            Me.columnMukanaLaajuusTiedoissa = MyBase.Columns("MukanaLaajuusTiedoissa")
        End Sub

        Private Sub InitClass()
            Me.columnID = New Global.System.Data.DataColumn("ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnID)
            Me.columnTunnus = New Global.System.Data.DataColumn("Tunnus", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTunnus)
            Me.columnNimi = New Global.System.Data.DataColumn("Nimi", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNimi)
            Me.columnProjekti_ID = New Global.System.Data.DataColumn("Projekti_ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProjekti_ID)
            Me.columnMuistio = New Global.System.Data.DataColumn("Muistio", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMuistio)
            Me.columnMukanaLaajuusTiedoissa = New Global.System.Data.DataColumn("MukanaLaajuusTiedoissa", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMukanaLaajuusTiedoissa)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnID}, true))
            Me.columnID.AllowDBNull = false
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New AlaKohdeRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(AlaKohdeRow)
        End Function
    End Class

    Partial Public Class AlaKohdeRow
        Inherits Global.System.Data.DataRow

        Private tableAlaKohde As AlaKohdeDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableAlaKohde = CType(Me.Table,AlaKohdeDataTable)
        End Sub

        Public Property ID() As Integer
            Get
                If Me.IsNull(Me.tableAlaKohde.IDColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableAlaKohde.IDColumn),Integer)
            End Get
            Set
                Me(Me.tableAlaKohde.IDColumn) = value
            End Set
        End Property

        Public Property ID_Nullable() As Global.System.Nullable(Of Integer)
            Get
                If Me.IsNull(Me.tableAlaKohde.IDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableAlaKohde.IDColumn),Integer)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableAlaKohde.IDColumn) = value.Value
                Else
                    Me(Me.tableAlaKohde.IDColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsIDNull() As Boolean
            Return Me.IsNull(Me.tableAlaKohde.IDColumn)
        End Function

        Public Sub SetIDNull()
            Me(Me.tableAlaKohde.IDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Tunnus() As String
            Get
                If Me.IsNull(Me.tableAlaKohde.TunnusColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableAlaKohde.TunnusColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableAlaKohde.TunnusColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableAlaKohde.TunnusColumn) = value
                End If
            End Set
        End Property

        Public Function IsTunnusNull() As Boolean
            Return Me.IsNull(Me.tableAlaKohde.TunnusColumn)
        End Function

        Public Sub SetTunnusNull()
            Me(Me.tableAlaKohde.TunnusColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Nimi() As String
            Get
                If Me.IsNull(Me.tableAlaKohde.NimiColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableAlaKohde.NimiColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableAlaKohde.NimiColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableAlaKohde.NimiColumn) = value
                End If
            End Set
        End Property

        Public Function IsNimiNull() As Boolean
            Return Me.IsNull(Me.tableAlaKohde.NimiColumn)
        End Function

        Public Sub SetNimiNull()
            Me(Me.tableAlaKohde.NimiColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Projekti_ID() As Integer
            Get
                If Me.IsNull(Me.tableAlaKohde.Projekti_IDColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableAlaKohde.Projekti_IDColumn),Integer)
            End Get
            Set
                Me(Me.tableAlaKohde.Projekti_IDColumn) = value
            End Set
        End Property

        Public Property Projekti_ID_Nullable() As Global.System.Nullable(Of Integer)
            Get
                If Me.IsNull(Me.tableAlaKohde.Projekti_IDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableAlaKohde.Projekti_IDColumn),Integer)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableAlaKohde.Projekti_IDColumn) = value.Value
                Else
                    Me(Me.tableAlaKohde.Projekti_IDColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsProjekti_IDNull() As Boolean
            Return Me.IsNull(Me.tableAlaKohde.Projekti_IDColumn)
        End Function

        Public Sub SetProjekti_IDNull()
            Me(Me.tableAlaKohde.Projekti_IDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Muistio() As String
            Get
                If Me.IsNull(Me.tableAlaKohde.MuistioColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableAlaKohde.MuistioColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableAlaKohde.MuistioColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableAlaKohde.MuistioColumn) = value
                End If
            End Set
        End Property

        Public Function IsMuistioNull() As Boolean
            Return Me.IsNull(Me.tableAlaKohde.MuistioColumn)
        End Function

        Public Sub SetMuistioNull()
            Me(Me.tableAlaKohde.MuistioColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property MukanaLaajuusTiedoissa() As Short
            Get
                If Me.IsNull(Me.tableAlaKohde.MukanaLaajuusTiedoissaColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableAlaKohde.MukanaLaajuusTiedoissaColumn),Short)
            End Get
            Set
                Me(Me.tableAlaKohde.MukanaLaajuusTiedoissaColumn) = value
            End Set
        End Property

        Public Property MukanaLaajuusTiedoissa_Nullable() As Global.System.Nullable(Of Short)
            Get
                If Me.IsNull(Me.tableAlaKohde.MukanaLaajuusTiedoissaColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableAlaKohde.MukanaLaajuusTiedoissaColumn),Short)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableAlaKohde.MukanaLaajuusTiedoissaColumn) = value.Value
                Else
                    Me(Me.tableAlaKohde.MukanaLaajuusTiedoissaColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsMukanaLaajuusTiedoissaNull() As Boolean
            Return Me.IsNull(Me.tableAlaKohde.MukanaLaajuusTiedoissaColumn)
        End Function

        Public Sub SetMukanaLaajuusTiedoissaNull()
            Me(Me.tableAlaKohde.MukanaLaajuusTiedoissaColumn) = Global.System.Convert.DBNull
        End Sub

    End Class

    Partial Public Class SijaintiDataTable
        Inherits Global.System.Data.TypedTableBase(Of SijaintiRow)

        Private columnID As Global.System.Data.DataColumn
        Private columnTunnus As Global.System.Data.DataColumn
        Private columnSelite As Global.System.Data.DataColumn
        Private columnProjekti_ID As Global.System.Data.DataColumn

        Public Sub New()
            MyBase.New
            Me.TableName = "Sijainti"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        Public ReadOnly Property IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnID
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

        Public ReadOnly Property Projekti_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProjekti_ID
            End Get
        End Property

        <Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As SijaintiRow
            Get
                Return CType(Me.Rows(index),SijaintiRow)
            End Get
        End Property

        Public Overloads Sub AddSijaintiRow(ByVal row As SijaintiRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewSijaintiRow() As SijaintiRow
            Return CType(Me.NewRow,SijaintiRow)
        End Function

        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As SijaintiDataTable = CType(MyBase.Clone,SijaintiDataTable)
            cln.InitVars
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New SijaintiDataTable()
        End Function

        Friend Sub InitVars()
            Me.columnID = MyBase.Columns("ID")
            Me.columnTunnus = MyBase.Columns("Tunnus")
            Me.columnSelite = MyBase.Columns("Selite")
            Me.columnProjekti_ID = MyBase.Columns("Projekti_ID")
        End Sub

        Private Sub InitClass()
            Me.columnID = New Global.System.Data.DataColumn("ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnID)
            Me.columnTunnus = New Global.System.Data.DataColumn("Tunnus", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTunnus)
            Me.columnSelite = New Global.System.Data.DataColumn("Selite", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSelite)
            Me.columnProjekti_ID = New Global.System.Data.DataColumn("Projekti_ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProjekti_ID)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnID}, true))
            Me.columnID.AllowDBNull = false
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New SijaintiRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(SijaintiRow)
        End Function
    End Class

    Partial Public Class SijaintiRow
        Inherits Global.System.Data.DataRow

        Private tableSijainti As SijaintiDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableSijainti = CType(Me.Table,SijaintiDataTable)
        End Sub

        Public Property ID() As Integer
            Get
                If Me.IsNull(Me.tableSijainti.IDColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableSijainti.IDColumn),Integer)
            End Get
            Set
                Me(Me.tableSijainti.IDColumn) = value
            End Set
        End Property

        Public Property ID_Nullable() As Global.System.Nullable(Of Integer)
            Get
                If Me.IsNull(Me.tableSijainti.IDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableSijainti.IDColumn),Integer)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableSijainti.IDColumn) = value.Value
                Else
                    Me(Me.tableSijainti.IDColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsIDNull() As Boolean
            Return Me.IsNull(Me.tableSijainti.IDColumn)
        End Function

        Public Sub SetIDNull()
            Me(Me.tableSijainti.IDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Tunnus() As String
            Get
                If Me.IsNull(Me.tableSijainti.TunnusColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableSijainti.TunnusColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableSijainti.TunnusColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableSijainti.TunnusColumn) = value
                End If
            End Set
        End Property

        Public Function IsTunnusNull() As Boolean
            Return Me.IsNull(Me.tableSijainti.TunnusColumn)
        End Function

        Public Sub SetTunnusNull()
            Me(Me.tableSijainti.TunnusColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Selite() As String
            Get
                If Me.IsNull(Me.tableSijainti.SeliteColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableSijainti.SeliteColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableSijainti.SeliteColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableSijainti.SeliteColumn) = value
                End If
            End Set
        End Property

        Public Function IsSeliteNull() As Boolean
            Return Me.IsNull(Me.tableSijainti.SeliteColumn)
        End Function

        Public Sub SetSeliteNull()
            Me(Me.tableSijainti.SeliteColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Projekti_ID() As Integer
            Get
                If Me.IsNull(Me.tableSijainti.Projekti_IDColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableSijainti.Projekti_IDColumn),Integer)
            End Get
            Set
                Me(Me.tableSijainti.Projekti_IDColumn) = value
            End Set
        End Property

        Public Property Projekti_ID_Nullable() As Global.System.Nullable(Of Integer)
            Get
                If Me.IsNull(Me.tableSijainti.Projekti_IDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableSijainti.Projekti_IDColumn),Integer)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableSijainti.Projekti_IDColumn) = value.Value
                Else
                    Me(Me.tableSijainti.Projekti_IDColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsProjekti_IDNull() As Boolean
            Return Me.IsNull(Me.tableSijainti.Projekti_IDColumn)
        End Function

        Public Sub SetProjekti_IDNull()
            Me(Me.tableSijainti.Projekti_IDColumn) = Global.System.Convert.DBNull
        End Sub

    End Class

    Public Delegate Sub ProjektiRowChangeEventHandler(ByVal sender As Object, ByVal e As ProjektiRowChangeEvent)

    Public Class ProjektiRowChangeEvent
        Inherits Global.System.EventArgs
        Private eventRow As ProjektiRow
        Private eventAction As Global.System.Data.DataRowAction
        Public Sub New(ByVal row As ProjektiRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        Public ReadOnly Property Row() As ProjektiRow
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

Namespace dsProjectTableAdapters

    Partial Public Class ProjektiTableAdapter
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
            tableMapping.DataSetTable = "Projekti"
            Me._adapter.TableMappings.Add(tableMapping)
        End Sub

        Private Sub InitConnection()
            Me._connection = New Global.System.Data.SqlClient.SqlConnection()
            Me._connection.ConnectionString = Global.selranix.common.My.MySettings.Default.TCM4_2005ConnectionString
        End Sub

        Private Sub InitCommandCollection()
            Me._commandCollection = New Global.System.Data.SqlClient.SqlCommand(1) {}
            Me._commandCollection(0) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(0).Connection = Me.Connection
            Me._commandCollection(0).CommandText = "SELECT ID, Projektitunnus, Nimi, Versio, Muistio, YleProjektiRyhma_ID, YleNimikkeisto_ID, YleRakennustyyppi_ID, YleHanketyyppi_ID, Osoite, Postinumero, Postitoimipaikka, Perustamispaiva, salasana, Indeksi, OletusValuutta, LaskentaValuutta, PohjakurssiValuutta, AlvPros, Insinoorinkate, PerustaUudetLitterat, EiValuuttaKasittelya, KayttoliittymaAsetus, Tarjouspaiva, Urakkasumma, Indeksikausi, RakennusaikaKK, RakennusaikaTEHKK, Omakohde, AlvProsOmaKohde, Toteutusmuoto, Rahoitusmuoto, Kalleusluokka, TyyppiLuokka, Rakennusaika, RakennusAikaAlkaa, RakennusAikaPaattyy, Vaihe, NaytaPanoskerroin, YleAlue_ID, StandardiAlakohde_ID, KopioiStandardiAlakohteeltaHinnat, TAKIndeksi, TAVIndeksi FROM Projekti WHERE (ID = @ID)"
            Me._commandCollection(0).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(0).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@ID", Global.System.Data.SqlDbType.Int))
            Me._commandCollection(1) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(1).Connection = Me.Connection
            Me._commandCollection(1).CommandText = "UPDATE Projekti SET Projektitunnus = @Projektitunnus, Nimi = @Nimi, Versio = @Versio, YleProjektiRyhma_ID = @YleProjektiRyhma_ID, YleNimikkeisto_ID = @YleNimikkeisto_ID, YleRakennustyyppi_ID = @YleRakennustyyppi_ID, YleHanketyyppi_ID = @YleHanketyyppi_ID, Osoite = @Osoite, Postinumero = @Postinumero, Postitoimipaikka = @Postitoimipaikka, Perustamispaiva = @Perustamispaiva, salasana = @salasana, OletusValuutta = @OletusValuutta, LaskentaValuutta = @LaskentaValuutta, PohjakurssiValuutta = @PohjakurssiValuutta, AlvPros = @AlvPros, Insinoorinkate = @Insinoorinkate, KayttoliittymaAsetus = @KayttoliittymaAsetus, Tarjouspaiva = @Tarjouspaiva, Urakkasumma = @Urakkasumma, Indeksikausi = @Indeksikausi, RakennusaikaKK = @RakennusaikaKK, RakennusaikaTEHKK = @RakennusaikaTEHKK, Omakohde = @Omakohde, AlvProsOmaKohde = @AlvProsOmaKohde, Toteutusmuoto = @Toteutusmuoto, Rahoitusmuoto = @Rahoitusmuoto, Kalleusluokka = @Kalleusluokka, TyyppiLuokka = @TyyppiLuokka, Rakennusaika = @Rakennusaika, RakennusAikaAlkaa = @RakennusAikaAlkaa, RakennusAikaPaattyy = @RakennusAikaPaattyy, Vaihe = @Vaihe, NaytaPanoskerroin = @NaytaPanoskerroin, YleAlue_ID = @YleAlue_ID, StandardiAlakohde_ID = @StandardiAlakohde_ID, KopioiStandardiAlakohteeltaHinnat = @KopioiStandardiAlakohteeltaHinnat WHERE (ID = @Original_ID)"
            Me._commandCollection(1).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Projektitunnus", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Nimi", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Versio", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@YleProjektiRyhma_ID", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@YleNimikkeisto_ID", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@YleRakennustyyppi_ID", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@YleHanketyyppi_ID", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Osoite", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Postinumero", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Postitoimipaikka", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Perustamispaiva", Global.System.Data.SqlDbType.DateTime))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@salasana", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@OletusValuutta", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@LaskentaValuutta", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@PohjakurssiValuutta", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@AlvPros", Global.System.Data.SqlDbType.Float))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Insinoorinkate", Global.System.Data.SqlDbType.SmallInt))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@KayttoliittymaAsetus", Global.System.Data.SqlDbType.Int))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Tarjouspaiva", Global.System.Data.SqlDbType.DateTime))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Urakkasumma", Global.System.Data.SqlDbType.Float))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Indeksikausi", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@RakennusaikaKK", Global.System.Data.SqlDbType.Float))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@RakennusaikaTEHKK", Global.System.Data.SqlDbType.Float))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Omakohde", Global.System.Data.SqlDbType.SmallInt))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@AlvProsOmaKohde", Global.System.Data.SqlDbType.Float))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Toteutusmuoto", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Rahoitusmuoto", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Kalleusluokka", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@TyyppiLuokka", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Rakennusaika", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@RakennusAikaAlkaa", Global.System.Data.SqlDbType.DateTime))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@RakennusAikaPaattyy", Global.System.Data.SqlDbType.DateTime))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Vaihe", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@NaytaPanoskerroin", Global.System.Data.SqlDbType.SmallInt))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@YleAlue_ID", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@StandardiAlakohde_ID", Global.System.Data.SqlDbType.Int))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@KopioiStandardiAlakohteeltaHinnat", Global.System.Data.SqlDbType.SmallInt))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Original_ID", Global.System.Data.SqlDbType.Int))
        End Sub

        Public Overloads Overridable Function FillByID(ByVal dataTable As dsProject.ProjektiDataTable, ByVal ID As Integer) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(ID,Integer)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function

        Public Overloads Overridable Function GetDataByID(ByVal ID As Integer) As dsProject.ProjektiDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(ID,Integer)
            Dim dataTable As dsProject.ProjektiDataTable = New dsProject.ProjektiDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function

        Public Overloads Overridable Function UpdateQuery(ByVal Projektitunnus As String, ByVal Nimi As String, ByVal Versio As String, ByVal YleProjektiRyhma_ID As String, ByVal YleNimikkeisto_ID As String, ByVal YleRakennustyyppi_ID As String, ByVal YleHanketyyppi_ID As String, ByVal Osoite As String, ByVal Postinumero As String, ByVal Postitoimipaikka As String, ByVal Perustamispaiva As Global.System.Nullable(Of Date), ByVal salasana As String, ByVal OletusValuutta As String, ByVal LaskentaValuutta As String, ByVal PohjakurssiValuutta As String, ByVal AlvPros As Global.System.Nullable(Of Double), ByVal Insinoorinkate As Short, ByVal KayttoliittymaAsetus As Integer, ByVal Tarjouspaiva As Global.System.Nullable(Of Date), ByVal Urakkasumma As Double, ByVal Indeksikausi As String, ByVal RakennusaikaKK As Global.System.Nullable(Of Double), ByVal RakennusaikaTEHKK As Global.System.Nullable(Of Double), ByVal Omakohde As Short, ByVal AlvProsOmaKohde As Global.System.Nullable(Of Double), ByVal Toteutusmuoto As String, ByVal Rahoitusmuoto As String, ByVal Kalleusluokka As String, ByVal TyyppiLuokka As String, ByVal Rakennusaika As String, ByVal RakennusAikaAlkaa As Global.System.Nullable(Of Date), ByVal RakennusAikaPaattyy As Global.System.Nullable(Of Date), ByVal Vaihe As String, ByVal NaytaPanoskerroin As Short, ByVal YleAlue_ID As String, ByVal StandardiAlakohde_ID As Global.System.Nullable(Of Integer), ByVal KopioiStandardiAlakohteeltaHinnat As Short, ByVal Original_ID As Integer) As Integer
            Dim command As Global.System.Data.SqlClient.SqlCommand = Me.CommandCollection(1)
            If (Projektitunnus Is Nothing) Then
                command.Parameters(0).Value = Global.System.DBNull.Value
            Else
                command.Parameters(0).Value = CType(Projektitunnus,String)
            End If
            If (Nimi Is Nothing) Then
                command.Parameters(1).Value = Global.System.DBNull.Value
            Else
                command.Parameters(1).Value = CType(Nimi,String)
            End If
            If (Versio Is Nothing) Then
                command.Parameters(2).Value = Global.System.DBNull.Value
            Else
                command.Parameters(2).Value = CType(Versio,String)
            End If
            If (YleProjektiRyhma_ID Is Nothing) Then
                command.Parameters(3).Value = Global.System.DBNull.Value
            Else
                command.Parameters(3).Value = CType(YleProjektiRyhma_ID,String)
            End If
            If (YleNimikkeisto_ID Is Nothing) Then
                command.Parameters(4).Value = Global.System.DBNull.Value
            Else
                command.Parameters(4).Value = CType(YleNimikkeisto_ID,String)
            End If
            If (YleRakennustyyppi_ID Is Nothing) Then
                command.Parameters(5).Value = Global.System.DBNull.Value
            Else
                command.Parameters(5).Value = CType(YleRakennustyyppi_ID,String)
            End If
            If (YleHanketyyppi_ID Is Nothing) Then
                command.Parameters(6).Value = Global.System.DBNull.Value
            Else
                command.Parameters(6).Value = CType(YleHanketyyppi_ID,String)
            End If
            If (Osoite Is Nothing) Then
                command.Parameters(7).Value = Global.System.DBNull.Value
            Else
                command.Parameters(7).Value = CType(Osoite,String)
            End If
            If (Postinumero Is Nothing) Then
                command.Parameters(8).Value = Global.System.DBNull.Value
            Else
                command.Parameters(8).Value = CType(Postinumero,String)
            End If
            If (Postitoimipaikka Is Nothing) Then
                command.Parameters(9).Value = Global.System.DBNull.Value
            Else
                command.Parameters(9).Value = CType(Postitoimipaikka,String)
            End If
            If (Perustamispaiva.HasValue = true) Then
                command.Parameters(10).Value = CType(Perustamispaiva.Value,Date)
            Else
                command.Parameters(10).Value = Global.System.DBNull.Value
            End If
            If (salasana Is Nothing) Then
                command.Parameters(11).Value = Global.System.DBNull.Value
            Else
                command.Parameters(11).Value = CType(salasana,String)
            End If
            If (OletusValuutta Is Nothing) Then
                command.Parameters(12).Value = Global.System.DBNull.Value
            Else
                command.Parameters(12).Value = CType(OletusValuutta,String)
            End If
            If (LaskentaValuutta Is Nothing) Then
                command.Parameters(13).Value = Global.System.DBNull.Value
            Else
                command.Parameters(13).Value = CType(LaskentaValuutta,String)
            End If
            If (PohjakurssiValuutta Is Nothing) Then
                command.Parameters(14).Value = Global.System.DBNull.Value
            Else
                command.Parameters(14).Value = CType(PohjakurssiValuutta,String)
            End If
            If (AlvPros.HasValue = true) Then
                command.Parameters(15).Value = CType(AlvPros.Value,Double)
            Else
                command.Parameters(15).Value = Global.System.DBNull.Value
            End If
            command.Parameters(16).Value = CType(Insinoorinkate,Short)
            command.Parameters(17).Value = CType(KayttoliittymaAsetus,Integer)
            If (Tarjouspaiva.HasValue = true) Then
                command.Parameters(18).Value = CType(Tarjouspaiva.Value,Date)
            Else
                command.Parameters(18).Value = Global.System.DBNull.Value
            End If
            command.Parameters(19).Value = CType(Urakkasumma,Double)
            If (Indeksikausi Is Nothing) Then
                command.Parameters(20).Value = Global.System.DBNull.Value
            Else
                command.Parameters(20).Value = CType(Indeksikausi,String)
            End If
            If (RakennusaikaKK.HasValue = true) Then
                command.Parameters(21).Value = CType(RakennusaikaKK.Value,Double)
            Else
                command.Parameters(21).Value = Global.System.DBNull.Value
            End If
            If (RakennusaikaTEHKK.HasValue = true) Then
                command.Parameters(22).Value = CType(RakennusaikaTEHKK.Value,Double)
            Else
                command.Parameters(22).Value = Global.System.DBNull.Value
            End If
            command.Parameters(23).Value = CType(Omakohde,Short)
            If (AlvProsOmaKohde.HasValue = true) Then
                command.Parameters(24).Value = CType(AlvProsOmaKohde.Value,Double)
            Else
                command.Parameters(24).Value = Global.System.DBNull.Value
            End If
            If (Toteutusmuoto Is Nothing) Then
                command.Parameters(25).Value = Global.System.DBNull.Value
            Else
                command.Parameters(25).Value = CType(Toteutusmuoto,String)
            End If
            If (Rahoitusmuoto Is Nothing) Then
                command.Parameters(26).Value = Global.System.DBNull.Value
            Else
                command.Parameters(26).Value = CType(Rahoitusmuoto,String)
            End If
            If (Kalleusluokka Is Nothing) Then
                command.Parameters(27).Value = Global.System.DBNull.Value
            Else
                command.Parameters(27).Value = CType(Kalleusluokka,String)
            End If
            If (TyyppiLuokka Is Nothing) Then
                command.Parameters(28).Value = Global.System.DBNull.Value
            Else
                command.Parameters(28).Value = CType(TyyppiLuokka,String)
            End If
            If (Rakennusaika Is Nothing) Then
                command.Parameters(29).Value = Global.System.DBNull.Value
            Else
                command.Parameters(29).Value = CType(Rakennusaika,String)
            End If
            If (RakennusAikaAlkaa.HasValue = true) Then
                command.Parameters(30).Value = CType(RakennusAikaAlkaa.Value,Date)
            Else
                command.Parameters(30).Value = Global.System.DBNull.Value
            End If
            If (RakennusAikaPaattyy.HasValue = true) Then
                command.Parameters(31).Value = CType(RakennusAikaPaattyy.Value,Date)
            Else
                command.Parameters(31).Value = Global.System.DBNull.Value
            End If
            If (Vaihe Is Nothing) Then
                command.Parameters(32).Value = Global.System.DBNull.Value
            Else
                command.Parameters(32).Value = CType(Vaihe,String)
            End If
            command.Parameters(33).Value = CType(NaytaPanoskerroin,Short)
            If (YleAlue_ID Is Nothing) Then
                command.Parameters(34).Value = Global.System.DBNull.Value
            Else
                command.Parameters(34).Value = CType(YleAlue_ID,String)
            End If
            If (StandardiAlakohde_ID.HasValue = true) Then
                command.Parameters(35).Value = CType(StandardiAlakohde_ID.Value,Integer)
            Else
                command.Parameters(35).Value = Global.System.DBNull.Value
            End If
            command.Parameters(36).Value = CType(KopioiStandardiAlakohteeltaHinnat,Short)
            command.Parameters(37).Value = CType(Original_ID,Integer)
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

    Partial Public Class Projekti2TableAdapter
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
            tableMapping.DataSetTable = "Projekti2"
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
            Me._commandCollection(0).CommandText = "INSERT INTO Projekti2 (Projekti_ID) VALUES (@Projekti_ID)"
            Me._commandCollection(0).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(0).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Projekti_ID", Global.System.Data.SqlDbType.Int))
        End Sub

        Public Overloads Overridable Function InsertQuery(ByVal Projekti_ID As Integer) As Integer
            Dim command As Global.System.Data.SqlClient.SqlCommand = Me.CommandCollection(0)
            command.Parameters(0).Value = CType(Projekti_ID,Integer)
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

    Partial Public Class AlaKohdeTableAdapter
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
            tableMapping.DataSetTable = "AlaKohde"
            Me._adapter.TableMappings.Add(tableMapping)
        End Sub

        Private Sub InitConnection()
            Me._connection = New Global.System.Data.SqlClient.SqlConnection()
            Me._connection.ConnectionString = Global.selranix.common.My.MySettings.Default.TCM4_2005ConnectionString
        End Sub

        Private Sub InitCommandCollection()
            Me._commandCollection = New Global.System.Data.SqlClient.SqlCommand(3) {}
            Me._commandCollection(0) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(0).Connection = Me.Connection
            Me._commandCollection(0).CommandText = "SELECT ID, Tunnus, Nimi, Projekti_ID, Muistio, MukanaLaajuusTiedoissa FROM Alakohde WHERE (ID = @ID)"
            Me._commandCollection(0).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(0).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@ID", Global.System.Data.SqlDbType.Int))
            Me._commandCollection(1) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(1).Connection = Me.Connection
            Me._commandCollection(1).CommandText = "SELECT ID, Tunnus, Nimi, Projekti_ID, Muistio, MukanaLaajuusTiedoissa FROM Alakohde WHERE (Projekti_ID = @Projekti_ID)"
            Me._commandCollection(1).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Projekti_ID", Global.System.Data.SqlDbType.Int))
            Me._commandCollection(2) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(2).Connection = Me.Connection
            Me._commandCollection(2).CommandText = "DELETE FROM Alakohde WHERE (ID = @Original_ID)"
            Me._commandCollection(2).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(2).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Original_ID", Global.System.Data.SqlDbType.Int))
            Me._commandCollection(3) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(3).Connection = Me.Connection
            Me._commandCollection(3).CommandText = "UPDATE Alakohde SET Tunnus = @Tunnus, Nimi = @Nimi, Muistio = @Muistio, MukanaLaajuusTiedoissa = @MukanaLaajuusTiedoissa WHERE (ID = @Original_ID)"
            Me._commandCollection(3).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(3).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Tunnus", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(3).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Nimi", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(3).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Muistio", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(3).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@MukanaLaajuusTiedoissa", Global.System.Data.SqlDbType.SmallInt))
            Me._commandCollection(3).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Original_ID", Global.System.Data.SqlDbType.Int))
        End Sub

        Public Overloads Overridable Function FillByID(ByVal dataTable As dsProject.AlaKohdeDataTable, ByVal ID As Integer) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(ID,Integer)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function

        Public Overloads Overridable Function GetDataByID(ByVal ID As Integer) As dsProject.AlaKohdeDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(ID,Integer)
            Dim dataTable As dsProject.AlaKohdeDataTable = New dsProject.AlaKohdeDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function

        Public Overloads Overridable Function FillByProjektiID(ByVal dataTable As dsProject.AlaKohdeDataTable, ByVal Projekti_ID As Integer) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(1)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(Projekti_ID,Integer)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function

        Public Overloads Overridable Function GetDataByProjektiID(ByVal Projekti_ID As Integer) As dsProject.AlaKohdeDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(1)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(Projekti_ID,Integer)
            Dim dataTable As dsProject.AlaKohdeDataTable = New dsProject.AlaKohdeDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function

        Public Overloads Overridable Function Delete(ByVal Original_ID As Integer) As Integer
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

        Public Overloads Overridable Function UpdateQuery(ByVal Tunnus As String, ByVal Nimi As String, ByVal Muistio As String, ByVal MukanaLaajuusTiedoissa As Short, ByVal Original_ID As Integer) As Integer
            Dim command As Global.System.Data.SqlClient.SqlCommand = Me.CommandCollection(3)
            If (Tunnus Is Nothing) Then
                command.Parameters(0).Value = Global.System.DBNull.Value
            Else
                command.Parameters(0).Value = CType(Tunnus,String)
            End If
            If (Nimi Is Nothing) Then
                command.Parameters(1).Value = Global.System.DBNull.Value
            Else
                command.Parameters(1).Value = CType(Nimi,String)
            End If
            If (Muistio Is Nothing) Then
                command.Parameters(2).Value = Global.System.DBNull.Value
            Else
                command.Parameters(2).Value = CType(Muistio,String)
            End If
            command.Parameters(3).Value = CType(MukanaLaajuusTiedoissa,Short)
            command.Parameters(4).Value = CType(Original_ID,Integer)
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

    Partial Public Class SijaintiTableAdapter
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
            tableMapping.DataSetTable = "Sijainti"
            Me._adapter.TableMappings.Add(tableMapping)
        End Sub

        Private Sub InitConnection()
            Me._connection = New Global.System.Data.SqlClient.SqlConnection()
            Me._connection.ConnectionString = Global.selranix.common.My.MySettings.Default.TCM4_2005ConnectionString
        End Sub

        Private Sub InitCommandCollection()
            Me._commandCollection = New Global.System.Data.SqlClient.SqlCommand(3) {}
            Me._commandCollection(0) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(0).Connection = Me.Connection
            Me._commandCollection(0).CommandText = "SELECT ID, Tunnus, Selite, Projekti_ID FROM Sijainti WHERE (ID = @ID)"
            Me._commandCollection(0).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(0).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@ID", Global.System.Data.SqlDbType.Int))
            Me._commandCollection(1) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(1).Connection = Me.Connection
            Me._commandCollection(1).CommandText = "SELECT ID, Tunnus, Selite, Projekti_ID FROM Sijainti WHERE (Projekti_ID = @Projekti_ID)"
            Me._commandCollection(1).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Projekti_ID", Global.System.Data.SqlDbType.Int))
            Me._commandCollection(2) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(2).Connection = Me.Connection
            Me._commandCollection(2).CommandText = "DELETE FROM Sijainti WHERE (ID = @Original_ID)"
            Me._commandCollection(2).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(2).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Original_ID", Global.System.Data.SqlDbType.Int))
            Me._commandCollection(3) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(3).Connection = Me.Connection
            Me._commandCollection(3).CommandText = "UPDATE Sijainti SET Tunnus = @Tunnus, Selite = @Selite WHERE (ID = @Original_ID)"
            Me._commandCollection(3).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(3).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Original_ID", Global.System.Data.SqlDbType.Int))
            Me._commandCollection(3).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Tunnus", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(3).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Selite", Global.System.Data.SqlDbType.NVarChar))
        End Sub

        Public Overloads Overridable Function FillByID(ByVal dataTable As dsProject.SijaintiDataTable, ByVal ID As Integer) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(ID,Integer)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function

        Public Overloads Overridable Function GetDataByID(ByVal ID As Integer) As dsProject.SijaintiDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(ID,Integer)
            Dim dataTable As dsProject.SijaintiDataTable = New dsProject.SijaintiDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function

        Public Overloads Overridable Function FillByProjektiID(ByVal dataTable As dsProject.SijaintiDataTable, ByVal Projekti_ID As Integer) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(1)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(Projekti_ID,Integer)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function

        Public Overloads Overridable Function GetDataByProjektiID(ByVal Projekti_ID As Integer) As dsProject.SijaintiDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(1)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(Projekti_ID,Integer)
            Dim dataTable As dsProject.SijaintiDataTable = New dsProject.SijaintiDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function

        Public Overloads Overridable Function Delete(ByVal Original_ID As Integer) As Integer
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

        Public Overloads Overridable Function UpdateQuery(ByVal Original_ID As Integer, ByVal Tunnus As String, ByVal Selite As String) As Integer
            Dim command As Global.System.Data.SqlClient.SqlCommand = Me.CommandCollection(3)
            command.Parameters(0).Value = CType(Original_ID,Integer)
            If (Tunnus Is Nothing) Then
                command.Parameters(1).Value = Global.System.DBNull.Value
            Else
                command.Parameters(1).Value = CType(Tunnus,String)
            End If
            If (Selite Is Nothing) Then
                command.Parameters(2).Value = Global.System.DBNull.Value
            Else
                command.Parameters(2).Value = CType(Selite,String)
            End If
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

End Namespace
