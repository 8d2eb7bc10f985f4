Option Strict Off
Option Explicit On

Partial Public Class dsProject
    Inherits Global.System.Data.DataSet
    
    Partial Public Class ProjektiDataTable
        Inherits Global.System.Data.TypedTableBase(Of ProjektiRow)
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Public ReadOnly Property TyyppiLuokkaColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTyyppiLuokka
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Public ReadOnly Property RakennusaikaColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnRakennusaika
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Public ReadOnly Property RakennusAikaAlkaaColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnRakennusAikaAlkaa
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Public ReadOnly Property RakennusAikaPaattyyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnRakennusAikaPaattyy
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Public ReadOnly Property VaiheColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnVaihe
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Public ReadOnly Property NaytaPanoskerroinColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNaytaPanoskerroin
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Public ReadOnly Property YleAlue_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnYleAlue_ID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Public ReadOnly Property StandardiAlakohde_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnStandardiAlakohde_ID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Public ReadOnly Property KopioiStandardiAlakohteeltaHinnatColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnKopioiStandardiAlakohteeltaHinnat
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Public ReadOnly Property TAKIndeksiColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTAKIndeksi
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Public ReadOnly Property TAVIndeksiColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTAVIndeksi
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As ProjektiRow
            Get
                Return CType(Me.Rows(index),ProjektiRow)
            End Get
        End Property
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Public Event ProjektiRowChanging As ProjektiRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Public Event ProjektiRowChanged As ProjektiRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Public Event ProjektiRowDeleting As ProjektiRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Public Event ProjektiRowDeleted As ProjektiRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Public Overloads Sub AddProjektiRow(ByVal row As ProjektiRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Public Overloads Function AddProjektiRow(ByVal ID As Integer, ByVal Projektitunnus As String, ByVal Nimi As String, ByVal Versio As String, ByVal Muistio As String, ByVal YleProjektiRyhma_ID As String, ByVal YleNimikkeisto_ID As String, ByVal YleRakennustyyppi_ID As String, ByVal YleHanketyyppi_ID As String, ByVal Osoite As String, ByVal Postinumero As String, ByVal Postitoimipaikka As String, ByVal Perustamispaiva As Date, ByVal salasana As String, ByVal Indeksi As Double, ByVal OletusValuutta As String, ByVal LaskentaValuutta As String, ByVal PohjakurssiValuutta As String, ByVal AlvPros As Double, ByVal Insinoorinkate As Short, ByVal PerustaUudetLitterat As Short, ByVal EiValuuttaKasittelya As Short, ByVal KayttoliittymaAsetus As Integer, ByVal Tarjouspaiva As Date, ByVal Urakkasumma As Double, ByVal Indeksikausi As String, ByVal RakennusaikaKK As Double, ByVal RakennusaikaTEHKK As Double, ByVal Omakohde As Short, ByVal AlvProsOmaKohde As Double, ByVal Toteutusmuoto As String, ByVal Rahoitusmuoto As String, ByVal Kalleusluokka As String, ByVal TyyppiLuokka As String, ByVal Rakennusaika As String, ByVal RakennusAikaAlkaa As Date, ByVal RakennusAikaPaattyy As Date, ByVal Vaihe As String, ByVal NaytaPanoskerroin As Short, ByVal YleAlue_ID As String, ByVal StandardiAlakohde_ID As Integer, ByVal KopioiStandardiAlakohteeltaHinnat As Short, ByVal TAKIndeksi As Double, ByVal TAVIndeksi As Double) As ProjektiRow
            Dim rowProjektiRow As ProjektiRow = CType(Me.NewRow,ProjektiRow)
            Dim columnValuesArray() As Object = New Object() {ID, Projektitunnus, Nimi, Versio, Muistio, YleProjektiRyhma_ID, YleNimikkeisto_ID, YleRakennustyyppi_ID, YleHanketyyppi_ID, Osoite, Postinumero, Postitoimipaikka, Perustamispaiva, salasana, Indeksi, OletusValuutta, LaskentaValuutta, PohjakurssiValuutta, AlvPros, Insinoorinkate, PerustaUudetLitterat, EiValuuttaKasittelya, KayttoliittymaAsetus, Tarjouspaiva, Urakkasumma, Indeksikausi, RakennusaikaKK, RakennusaikaTEHKK, Omakohde, AlvProsOmaKohde, Toteutusmuoto, Rahoitusmuoto, Kalleusluokka, TyyppiLuokka, Rakennusaika, RakennusAikaAlkaa, RakennusAikaPaattyy, Vaihe, NaytaPanoskerroin, YleAlue_ID, StandardiAlakohde_ID, KopioiStandardiAlakohteeltaHinnat, TAKIndeksi, TAVIndeksi}
            rowProjektiRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowProjektiRow)
            Return rowProjektiRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Public Function FindByID(ByVal ID As Integer) As ProjektiRow
            Return CType(Me.Rows.Find(New Object() {ID}),ProjektiRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As ProjektiDataTable = CType(MyBase.Clone,ProjektiDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New ProjektiDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnID = MyBase.Columns("ID")
            Me.columnProjektitunnus = MyBase.Columns("Projektitunnus")
            Me.columnNimi = MyBase.Columns("Nimi")
            Me.columnVersio = MyBase.Columns("Versio")
            Me.columnMuistio = MyBase.Columns("Muistio")
            Me.columnYleProjektiRyhma_ID = MyBase.Columns("YleProjektiRyhma_ID")
            Me.columnYleNimikkeisto_ID = MyBase.Columns("YleNimikkeisto_ID")
            Me.columnYleRakennustyyppi_ID = MyBase.Columns("YleRakennustyyppi_ID")
            Me.columnYleHanketyyppi_ID = MyBase.Columns("YleHanketyyppi_ID")
            Me.columnOsoite = MyBase.Columns("Osoite")
            Me.columnPostinumero = MyBase.Columns("Postinumero")
            Me.columnPostitoimipaikka = MyBase.Columns("Postitoimipaikka")
            Me.columnPerustamispaiva = MyBase.Columns("Perustamispaiva")
            Me.columnsalasana = MyBase.Columns("salasana")
            Me.columnIndeksi = MyBase.Columns("Indeksi")
            Me.columnOletusValuutta = MyBase.Columns("OletusValuutta")
            Me.columnLaskentaValuutta = MyBase.Columns("LaskentaValuutta")
            Me.columnPohjakurssiValuutta = MyBase.Columns("PohjakurssiValuutta")
            Me.columnAlvPros = MyBase.Columns("AlvPros")
            Me.columnInsinoorinkate = MyBase.Columns("Insinoorinkate")
            Me.columnPerustaUudetLitterat = MyBase.Columns("PerustaUudetLitterat")
            Me.columnEiValuuttaKasittelya = MyBase.Columns("EiValuuttaKasittelya")
            Me.columnKayttoliittymaAsetus = MyBase.Columns("KayttoliittymaAsetus")
            Me.columnTarjouspaiva = MyBase.Columns("Tarjouspaiva")
            Me.columnUrakkasumma = MyBase.Columns("Urakkasumma")
            Me.columnIndeksikausi = MyBase.Columns("Indeksikausi")
            Me.columnRakennusaikaKK = MyBase.Columns("RakennusaikaKK")
            Me.columnRakennusaikaTEHKK = MyBase.Columns("RakennusaikaTEHKK")
            Me.columnOmakohde = MyBase.Columns("Omakohde")
            Me.columnAlvProsOmaKohde = MyBase.Columns("AlvProsOmaKohde")
            Me.columnToteutusmuoto = MyBase.Columns("Toteutusmuoto")
            Me.columnRahoitusmuoto = MyBase.Columns("Rahoitusmuoto")
            Me.columnKalleusluokka = MyBase.Columns("Kalleusluokka")
            Me.columnTyyppiLuokka = MyBase.Columns("TyyppiLuokka")
            Me.columnRakennusaika = MyBase.Columns("Rakennusaika")
            Me.columnRakennusAikaAlkaa = MyBase.Columns("RakennusAikaAlkaa")
            Me.columnRakennusAikaPaattyy = MyBase.Columns("RakennusAikaPaattyy")
            Me.columnVaihe = MyBase.Columns("Vaihe")
            Me.columnNaytaPanoskerroin = MyBase.Columns("NaytaPanoskerroin")
            Me.columnYleAlue_ID = MyBase.Columns("YleAlue_ID")
            Me.columnStandardiAlakohde_ID = MyBase.Columns("StandardiAlakohde_ID")
            Me.columnKopioiStandardiAlakohteeltaHinnat = MyBase.Columns("KopioiStandardiAlakohteeltaHinnat")
            Me.columnTAKIndeksi = MyBase.Columns("TAKIndeksi")
            Me.columnTAVIndeksi = MyBase.Columns("TAVIndeksi")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Private Sub InitClass()
            Me.columnID = New Global.System.Data.DataColumn("ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnID)
            Me.columnProjektitunnus = New Global.System.Data.DataColumn("Projektitunnus", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProjektitunnus)
            Me.columnNimi = New Global.System.Data.DataColumn("Nimi", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNimi)
            Me.columnVersio = New Global.System.Data.DataColumn("Versio", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVersio)
            Me.columnMuistio = New Global.System.Data.DataColumn("Muistio", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMuistio)
            Me.columnYleProjektiRyhma_ID = New Global.System.Data.DataColumn("YleProjektiRyhma_ID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnYleProjektiRyhma_ID)
            Me.columnYleNimikkeisto_ID = New Global.System.Data.DataColumn("YleNimikkeisto_ID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnYleNimikkeisto_ID)
            Me.columnYleRakennustyyppi_ID = New Global.System.Data.DataColumn("YleRakennustyyppi_ID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnYleRakennustyyppi_ID)
            Me.columnYleHanketyyppi_ID = New Global.System.Data.DataColumn("YleHanketyyppi_ID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnYleHanketyyppi_ID)
            Me.columnOsoite = New Global.System.Data.DataColumn("Osoite", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOsoite)
            Me.columnPostinumero = New Global.System.Data.DataColumn("Postinumero", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPostinumero)
            Me.columnPostitoimipaikka = New Global.System.Data.DataColumn("Postitoimipaikka", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPostitoimipaikka)
            Me.columnPerustamispaiva = New Global.System.Data.DataColumn("Perustamispaiva", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPerustamispaiva)
            Me.columnsalasana = New Global.System.Data.DataColumn("salasana", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsalasana)
            Me.columnIndeksi = New Global.System.Data.DataColumn("Indeksi", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIndeksi)
            Me.columnOletusValuutta = New Global.System.Data.DataColumn("OletusValuutta", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOletusValuutta)
            Me.columnLaskentaValuutta = New Global.System.Data.DataColumn("LaskentaValuutta", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLaskentaValuutta)
            Me.columnPohjakurssiValuutta = New Global.System.Data.DataColumn("PohjakurssiValuutta", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPohjakurssiValuutta)
            Me.columnAlvPros = New Global.System.Data.DataColumn("AlvPros", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAlvPros)
            Me.columnInsinoorinkate = New Global.System.Data.DataColumn("Insinoorinkate", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnInsinoorinkate)
            Me.columnPerustaUudetLitterat = New Global.System.Data.DataColumn("PerustaUudetLitterat", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPerustaUudetLitterat)
            Me.columnEiValuuttaKasittelya = New Global.System.Data.DataColumn("EiValuuttaKasittelya", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEiValuuttaKasittelya)
            Me.columnKayttoliittymaAsetus = New Global.System.Data.DataColumn("KayttoliittymaAsetus", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnKayttoliittymaAsetus)
            Me.columnTarjouspaiva = New Global.System.Data.DataColumn("Tarjouspaiva", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTarjouspaiva)
            Me.columnUrakkasumma = New Global.System.Data.DataColumn("Urakkasumma", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnUrakkasumma)
            Me.columnIndeksikausi = New Global.System.Data.DataColumn("Indeksikausi", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIndeksikausi)
            Me.columnRakennusaikaKK = New Global.System.Data.DataColumn("RakennusaikaKK", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnRakennusaikaKK)
            Me.columnRakennusaikaTEHKK = New Global.System.Data.DataColumn("RakennusaikaTEHKK", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnRakennusaikaTEHKK)
            Me.columnOmakohde = New Global.System.Data.DataColumn("Omakohde", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOmakohde)
            Me.columnAlvProsOmaKohde = New Global.System.Data.DataColumn("AlvProsOmaKohde", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAlvProsOmaKohde)
            Me.columnToteutusmuoto = New Global.System.Data.DataColumn("Toteutusmuoto", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnToteutusmuoto)
            Me.columnRahoitusmuoto = New Global.System.Data.DataColumn("Rahoitusmuoto", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnRahoitusmuoto)
            Me.columnKalleusluokka = New Global.System.Data.DataColumn("Kalleusluokka", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnKalleusluokka)
            Me.columnTyyppiLuokka = New Global.System.Data.DataColumn("TyyppiLuokka", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTyyppiLuokka)
            Me.columnRakennusaika = New Global.System.Data.DataColumn("Rakennusaika", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnRakennusaika)
            Me.columnRakennusAikaAlkaa = New Global.System.Data.DataColumn("RakennusAikaAlkaa", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnRakennusAikaAlkaa)
            Me.columnRakennusAikaPaattyy = New Global.System.Data.DataColumn("RakennusAikaPaattyy", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnRakennusAikaPaattyy)
            Me.columnVaihe = New Global.System.Data.DataColumn("Vaihe", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVaihe)
            Me.columnNaytaPanoskerroin = New Global.System.Data.DataColumn("NaytaPanoskerroin", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNaytaPanoskerroin)
            Me.columnYleAlue_ID = New Global.System.Data.DataColumn("YleAlue_ID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnYleAlue_ID)
            Me.columnStandardiAlakohde_ID = New Global.System.Data.DataColumn("StandardiAlakohde_ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnStandardiAlakohde_ID)
            Me.columnKopioiStandardiAlakohteeltaHinnat = New Global.System.Data.DataColumn("KopioiStandardiAlakohteeltaHinnat", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnKopioiStandardiAlakohteeltaHinnat)
            Me.columnTAKIndeksi = New Global.System.Data.DataColumn("TAKIndeksi", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTAKIndeksi)
            Me.columnTAVIndeksi = New Global.System.Data.DataColumn("TAVIndeksi", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTAVIndeksi)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnID}, true))
            Me.columnID.AllowDBNull = false
            Me.columnID.Unique = true
            Me.columnProjektitunnus.AllowDBNull = false
            Me.columnProjektitunnus.MaxLength = 12
            Me.columnNimi.MaxLength = 50
            Me.columnVersio.AllowDBNull = false
            Me.columnVersio.MaxLength = 3
            Me.columnMuistio.MaxLength = 1073741823
            Me.columnYleProjektiRyhma_ID.MaxLength = 101
            Me.columnYleNimikkeisto_ID.MaxLength = 20
            Me.columnYleRakennustyyppi_ID.MaxLength = 255
            Me.columnYleHanketyyppi_ID.MaxLength = 50
            Me.columnOsoite.MaxLength = 50
            Me.columnPostinumero.MaxLength = 6
            Me.columnPostitoimipaikka.MaxLength = 30
            Me.columnsalasana.MaxLength = 255
            Me.columnOletusValuutta.MaxLength = 3
            Me.columnLaskentaValuutta.MaxLength = 3
            Me.columnPohjakurssiValuutta.MaxLength = 3
            Me.columnInsinoorinkate.AllowDBNull = false
            Me.columnPerustaUudetLitterat.AllowDBNull = false
            Me.columnEiValuuttaKasittelya.AllowDBNull = false
            Me.columnKayttoliittymaAsetus.AllowDBNull = false
            Me.columnUrakkasumma.AllowDBNull = false
            Me.columnIndeksikausi.MaxLength = 30
            Me.columnOmakohde.AllowDBNull = false
            Me.columnToteutusmuoto.MaxLength = 30
            Me.columnRahoitusmuoto.MaxLength = 30
            Me.columnKalleusluokka.MaxLength = 2
            Me.columnTyyppiLuokka.MaxLength = 2
            Me.columnRakennusaika.MaxLength = 30
            Me.columnVaihe.MaxLength = 50
            Me.columnNaytaPanoskerroin.AllowDBNull = false
            Me.columnYleAlue_ID.MaxLength = 30
            Me.columnKopioiStandardiAlakohteeltaHinnat.AllowDBNull = false
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Public Function NewProjektiRow() As ProjektiRow
            Return CType(Me.NewRow,ProjektiRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ProjektiRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ProjektiRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.ProjektiRowChangedEvent) Is Nothing) Then
                RaiseEvent ProjektiRowChanged(Me, New ProjektiRowChangeEvent(CType(e.Row,ProjektiRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.ProjektiRowChangingEvent) Is Nothing) Then
                RaiseEvent ProjektiRowChanging(Me, New ProjektiRowChangeEvent(CType(e.Row,ProjektiRow), e.Action))
            End If
        End Sub
        
    End Class
    
End Class
