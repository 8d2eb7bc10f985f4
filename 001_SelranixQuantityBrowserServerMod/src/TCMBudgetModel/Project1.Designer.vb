Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

Namespace TCMBudgetModel
    
    <EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="Project1"),  _
     DataContract(IsReference:=true),  _
     Serializable()>  _
    Public Class Project1
        Inherits EntityObject
        
        #Region "Factory Method"
        
        'The CreateProject1(...) factory method should be used when creating entities; this will ensure that all required
        'properties are specified. To change optional property values after calling the factory method, simply set the desired
        'properties on the returned objects.
        '
        'See http://go.microsoft.com/fwlink/?LinkId=140248 for more information on Entity Framework factory methods.
        Public Shared Function CreateProject1(projectID As Integer, projectNumber As String, version As String, eiValuuttaKasittelya As Short, kopioiStandardiAlakohteeltaHinnat As Short, tavoitelaskenta As Short, tarjousLaskenta As Short, tarkkailulaskenta As Short, sosiaalikulutMukanaSummissa As Short, muutosvarausHuomioidaanTarkkailussa As Short, muutosvarausLaskunSummiin As Short, takSosiaalikulutMukanaSummissa As Short, omaKohde As Short, urakkaSumma As Double, insinoorinkate As Short, perustaUudetLitterat As Short, sosiaaliKulunNayttoKL As String, valmiusasteprosenttikaytossa As Short, keskiTuntiAnsio As Double, tarkistaLitteratProjektilta As Short, siirrettyTavoitteeseen As Short, archiCAD As Short, rOL_SuhdanneKorjaus As Double, rOL_TyomaaKatePros As Double, rOL_RKIndeksiKorjaus As Double, naytaPanoskerroin As Short, tilaKytkennatPaivitetty As Short, ohjelmaTyyppi As Integer, kayttoLiittymaAsetus As Integer, shiftHours As Double, area As String) As Project1
            Dim project1 As New Project1()
            project1.ProjectID = projectID
            project1.ProjectNumber = projectNumber
            project1.Version = version
            project1.EiValuuttaKasittelya = eiValuuttaKasittelya
            project1.KopioiStandardiAlakohteeltaHinnat = kopioiStandardiAlakohteeltaHinnat
            project1.Tavoitelaskenta = tavoitelaskenta
            project1.TarjousLaskenta = tarjousLaskenta
            project1.Tarkkailulaskenta = tarkkailulaskenta
            project1.SosiaalikulutMukanaSummissa = sosiaalikulutMukanaSummissa
            project1.MuutosvarausHuomioidaanTarkkailussa = muutosvarausHuomioidaanTarkkailussa
            project1.MuutosvarausLaskunSummiin = muutosvarausLaskunSummiin
            project1.TakSosiaalikulutMukanaSummissa = takSosiaalikulutMukanaSummissa
            project1.OmaKohde = omaKohde
            project1.UrakkaSumma = urakkaSumma
            project1.Insinoorinkate = insinoorinkate
            project1.PerustaUudetLitterat = perustaUudetLitterat
            project1.SosiaaliKulunNayttoKL = sosiaaliKulunNayttoKL
            project1.Valmiusasteprosenttikaytossa = valmiusasteprosenttikaytossa
            project1.KeskiTuntiAnsio = keskiTuntiAnsio
            project1.TarkistaLitteratProjektilta = tarkistaLitteratProjektilta
            project1.SiirrettyTavoitteeseen = siirrettyTavoitteeseen
            project1.ArchiCAD = archiCAD
            project1.ROL_SuhdanneKorjaus = rOL_SuhdanneKorjaus
            project1.ROL_TyomaaKatePros = rOL_TyomaaKatePros
            project1.ROL_RKIndeksiKorjaus = rOL_RKIndeksiKorjaus
            project1.NaytaPanoskerroin = naytaPanoskerroin
            project1.TilaKytkennatPaivitetty = tilaKytkennatPaivitetty
            project1.OhjelmaTyyppi = ohjelmaTyyppi
            project1.KayttoLiittymaAsetus = kayttoLiittymaAsetus
            project1.ShiftHours = shiftHours
            project1.Area = area
            Return project1
        End Function
        
        #End Region
        
        #Region "Primitive Properties"
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property ProjectID() As Integer
            Get
                Return Me._ProjectID
            End Get
            Set
                If (Me._ProjectID <> value) Then
                    Me.ReportPropertyChanging("ProjectID")
                    Me._ProjectID = StructuralObject.SetValidValue(value, "ProjectID")
                    Me.ReportPropertyChanged("ProjectID")
                End If
            End Set
        End Property
        Private _ProjectID As Integer
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property ProjectNumber() As String
            Get
                Return Me._ProjectNumber
            End Get
            Set
                Me.ReportPropertyChanging("ProjectNumber")
                Me._ProjectNumber = StructuralObject.SetValidValue(value, false, "ProjectNumber")
                Me.ReportPropertyChanged("ProjectNumber")
            End Set
        End Property
        Private _ProjectNumber As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Version() As String
            Get
                Return Me._Version
            End Get
            Set
                Me.ReportPropertyChanging("Version")
                Me._Version = StructuralObject.SetValidValue(value, false, "Version")
                Me.ReportPropertyChanged("Version")
            End Set
        End Property
        Private _Version As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Name() As String
            Get
                Return Me._Name
            End Get
            Set
                Me.ReportPropertyChanging("Name")
                Me._Name = StructuralObject.SetValidValue(value, true, "Name")
                Me.ReportPropertyChanged("Name")
            End Set
        End Property
        Private _Name As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Osoite() As String
            Get
                Return Me._Osoite
            End Get
            Set
                Me.ReportPropertyChanging("Osoite")
                Me._Osoite = StructuralObject.SetValidValue(value, true, "Osoite")
                Me.ReportPropertyChanged("Osoite")
            End Set
        End Property
        Private _Osoite As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property PostiNumero() As String
            Get
                Return Me._PostiNumero
            End Get
            Set
                Me.ReportPropertyChanging("PostiNumero")
                Me._PostiNumero = StructuralObject.SetValidValue(value, true, "PostiNumero")
                Me.ReportPropertyChanged("PostiNumero")
            End Set
        End Property
        Private _PostiNumero As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property PostiToimiPaikka() As String
            Get
                Return Me._PostiToimiPaikka
            End Get
            Set
                Me.ReportPropertyChanging("PostiToimiPaikka")
                Me._PostiToimiPaikka = StructuralObject.SetValidValue(value, true, "PostiToimiPaikka")
                Me.ReportPropertyChanged("PostiToimiPaikka")
            End Set
        End Property
        Private _PostiToimiPaikka As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property YleHankeTyyppi_ID() As String
            Get
                Return Me._YleHankeTyyppi_ID
            End Get
            Set
                Me.ReportPropertyChanging("YleHankeTyyppi_ID")
                Me._YleHankeTyyppi_ID = StructuralObject.SetValidValue(value, true, "YleHankeTyyppi_ID")
                Me.ReportPropertyChanged("YleHankeTyyppi_ID")
            End Set
        End Property
        Private _YleHankeTyyppi_ID As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property YleRakennusTyyppi_ID() As String
            Get
                Return Me._YleRakennusTyyppi_ID
            End Get
            Set
                Me.ReportPropertyChanging("YleRakennusTyyppi_ID")
                Me._YleRakennusTyyppi_ID = StructuralObject.SetValidValue(value, true, "YleRakennusTyyppi_ID")
                Me.ReportPropertyChanged("YleRakennusTyyppi_ID")
            End Set
        End Property
        Private _YleRakennusTyyppi_ID As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property CreationDate() As System.Nullable(Of Date)
            Get
                Return Me._CreationDate
            End Get
            Set
                Me.ReportPropertyChanging("CreationDate")
                Me._CreationDate = StructuralObject.SetValidValue(value, "CreationDate")
                Me.ReportPropertyChanged("CreationDate")
            End Set
        End Property
        Private _CreationDate As System.Nullable(Of Date)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property TarjousPaiva() As System.Nullable(Of Date)
            Get
                Return Me._TarjousPaiva
            End Get
            Set
                Me.ReportPropertyChanging("TarjousPaiva")
                Me._TarjousPaiva = StructuralObject.SetValidValue(value, "TarjousPaiva")
                Me.ReportPropertyChanged("TarjousPaiva")
            End Set
        End Property
        Private _TarjousPaiva As System.Nullable(Of Date)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property YleProjektiRyhma_ID() As String
            Get
                Return Me._YleProjektiRyhma_ID
            End Get
            Set
                Me.ReportPropertyChanging("YleProjektiRyhma_ID")
                Me._YleProjektiRyhma_ID = StructuralObject.SetValidValue(value, true, "YleProjektiRyhma_ID")
                Me.ReportPropertyChanged("YleProjektiRyhma_ID")
            End Set
        End Property
        Private _YleProjektiRyhma_ID As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property YleNimikkeisto_ID() As String
            Get
                Return Me._YleNimikkeisto_ID
            End Get
            Set
                Me.ReportPropertyChanging("YleNimikkeisto_ID")
                Me._YleNimikkeisto_ID = StructuralObject.SetValidValue(value, true, "YleNimikkeisto_ID")
                Me.ReportPropertyChanged("YleNimikkeisto_ID")
            End Set
        End Property
        Private _YleNimikkeisto_ID As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Description() As String
            Get
                Return Me._Description
            End Get
            Set
                Me.ReportPropertyChanging("Description")
                Me._Description = StructuralObject.SetValidValue(value, true, "Description")
                Me.ReportPropertyChanged("Description")
            End Set
        End Property
        Private _Description As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property OletusValuutta() As String
            Get
                Return Me._OletusValuutta
            End Get
            Set
                Me.ReportPropertyChanging("OletusValuutta")
                Me._OletusValuutta = StructuralObject.SetValidValue(value, true, "OletusValuutta")
                Me.ReportPropertyChanged("OletusValuutta")
            End Set
        End Property
        Private _OletusValuutta As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property LaskentaValuutta() As String
            Get
                Return Me._LaskentaValuutta
            End Get
            Set
                Me.ReportPropertyChanging("LaskentaValuutta")
                Me._LaskentaValuutta = StructuralObject.SetValidValue(value, true, "LaskentaValuutta")
                Me.ReportPropertyChanged("LaskentaValuutta")
            End Set
        End Property
        Private _LaskentaValuutta As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property EiValuuttaKasittelya() As Short
            Get
                Return Me._EiValuuttaKasittelya
            End Get
            Set
                Me.ReportPropertyChanging("EiValuuttaKasittelya")
                Me._EiValuuttaKasittelya = StructuralObject.SetValidValue(value, "EiValuuttaKasittelya")
                Me.ReportPropertyChanged("EiValuuttaKasittelya")
            End Set
        End Property
        Private _EiValuuttaKasittelya As Short
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property SalaSana() As String
            Get
                Return Me._SalaSana
            End Get
            Set
                Me.ReportPropertyChanging("SalaSana")
                Me._SalaSana = StructuralObject.SetValidValue(value, true, "SalaSana")
                Me.ReportPropertyChanged("SalaSana")
            End Set
        End Property
        Private _SalaSana As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property StandardiAlakohde_ID() As System.Nullable(Of Integer)
            Get
                Return Me._StandardiAlakohde_ID
            End Get
            Set
                Me.ReportPropertyChanging("StandardiAlakohde_ID")
                Me._StandardiAlakohde_ID = StructuralObject.SetValidValue(value, "StandardiAlakohde_ID")
                Me.ReportPropertyChanged("StandardiAlakohde_ID")
            End Set
        End Property
        Private _StandardiAlakohde_ID As System.Nullable(Of Integer)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property KopioiStandardiAlakohteeltaHinnat() As Short
            Get
                Return Me._KopioiStandardiAlakohteeltaHinnat
            End Get
            Set
                Me.ReportPropertyChanging("KopioiStandardiAlakohteeltaHinnat")
                Me._KopioiStandardiAlakohteeltaHinnat = StructuralObject.SetValidValue(value, "KopioiStandardiAlakohteeltaHinnat")
                Me.ReportPropertyChanged("KopioiStandardiAlakohteeltaHinnat")
            End Set
        End Property
        Private _KopioiStandardiAlakohteeltaHinnat As Short
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property merkki() As System.Nullable(Of Short)
            Get
                Return Me._merkki
            End Get
            Set
                Me.ReportPropertyChanging("merkki")
                Me._merkki = StructuralObject.SetValidValue(value, "merkki")
                Me.ReportPropertyChanged("merkki")
            End Set
        End Property
        Private _merkki As System.Nullable(Of Short)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property tunnusluku11() As String
            Get
                Return Me._tunnusluku11
            End Get
            Set
                Me.ReportPropertyChanging("tunnusluku11")
                Me._tunnusluku11 = StructuralObject.SetValidValue(value, true, "tunnusluku11")
                Me.ReportPropertyChanged("tunnusluku11")
            End Set
        End Property
        Private _tunnusluku11 As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property tunnusluku12() As String
            Get
                Return Me._tunnusluku12
            End Get
            Set
                Me.ReportPropertyChanging("tunnusluku12")
                Me._tunnusluku12 = StructuralObject.SetValidValue(value, true, "tunnusluku12")
                Me.ReportPropertyChanged("tunnusluku12")
            End Set
        End Property
        Private _tunnusluku12 As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property tunnusluku21() As String
            Get
                Return Me._tunnusluku21
            End Get
            Set
                Me.ReportPropertyChanging("tunnusluku21")
                Me._tunnusluku21 = StructuralObject.SetValidValue(value, true, "tunnusluku21")
                Me.ReportPropertyChanged("tunnusluku21")
            End Set
        End Property
        Private _tunnusluku21 As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property tunnusluku22() As String
            Get
                Return Me._tunnusluku22
            End Get
            Set
                Me.ReportPropertyChanging("tunnusluku22")
                Me._tunnusluku22 = StructuralObject.SetValidValue(value, true, "tunnusluku22")
                Me.ReportPropertyChanged("tunnusluku22")
            End Set
        End Property
        Private _tunnusluku22 As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property tunnusluku31() As String
            Get
                Return Me._tunnusluku31
            End Get
            Set
                Me.ReportPropertyChanging("tunnusluku31")
                Me._tunnusluku31 = StructuralObject.SetValidValue(value, true, "tunnusluku31")
                Me.ReportPropertyChanged("tunnusluku31")
            End Set
        End Property
        Private _tunnusluku31 As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property tunnusluku32() As String
            Get
                Return Me._tunnusluku32
            End Get
            Set
                Me.ReportPropertyChanging("tunnusluku32")
                Me._tunnusluku32 = StructuralObject.SetValidValue(value, true, "tunnusluku32")
                Me.ReportPropertyChanged("tunnusluku32")
            End Set
        End Property
        Private _tunnusluku32 As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property tunnusluku41() As String
            Get
                Return Me._tunnusluku41
            End Get
            Set
                Me.ReportPropertyChanging("tunnusluku41")
                Me._tunnusluku41 = StructuralObject.SetValidValue(value, true, "tunnusluku41")
                Me.ReportPropertyChanged("tunnusluku41")
            End Set
        End Property
        Private _tunnusluku41 As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property tunnusluku42() As String
            Get
                Return Me._tunnusluku42
            End Get
            Set
                Me.ReportPropertyChanging("tunnusluku42")
                Me._tunnusluku42 = StructuralObject.SetValidValue(value, true, "tunnusluku42")
                Me.ReportPropertyChanged("tunnusluku42")
            End Set
        End Property
        Private _tunnusluku42 As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property sarakemalli() As String
            Get
                Return Me._sarakemalli
            End Get
            Set
                Me.ReportPropertyChanging("sarakemalli")
                Me._sarakemalli = StructuralObject.SetValidValue(value, true, "sarakemalli")
                Me.ReportPropertyChanged("sarakemalli")
            End Set
        End Property
        Private _sarakemalli As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property lisasumma() As String
            Get
                Return Me._lisasumma
            End Get
            Set
                Me.ReportPropertyChanging("lisasumma")
                Me._lisasumma = StructuralObject.SetValidValue(value, true, "lisasumma")
                Me.ReportPropertyChanged("lisasumma")
            End Set
        End Property
        Private _lisasumma As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property TarjousMerkki() As System.Nullable(Of Short)
            Get
                Return Me._TarjousMerkki
            End Get
            Set
                Me.ReportPropertyChanging("TarjousMerkki")
                Me._TarjousMerkki = StructuralObject.SetValidValue(value, "TarjousMerkki")
                Me.ReportPropertyChanged("TarjousMerkki")
            End Set
        End Property
        Private _TarjousMerkki As System.Nullable(Of Short)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property TarjousTunnusluku1() As String
            Get
                Return Me._TarjousTunnusluku1
            End Get
            Set
                Me.ReportPropertyChanging("TarjousTunnusluku1")
                Me._TarjousTunnusluku1 = StructuralObject.SetValidValue(value, true, "TarjousTunnusluku1")
                Me.ReportPropertyChanged("TarjousTunnusluku1")
            End Set
        End Property
        Private _TarjousTunnusluku1 As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Tarjoustunnusluku2() As String
            Get
                Return Me._Tarjoustunnusluku2
            End Get
            Set
                Me.ReportPropertyChanging("Tarjoustunnusluku2")
                Me._Tarjoustunnusluku2 = StructuralObject.SetValidValue(value, true, "Tarjoustunnusluku2")
                Me.ReportPropertyChanged("Tarjoustunnusluku2")
            End Set
        End Property
        Private _Tarjoustunnusluku2 As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Tarjoustunnusluku3() As String
            Get
                Return Me._Tarjoustunnusluku3
            End Get
            Set
                Me.ReportPropertyChanging("Tarjoustunnusluku3")
                Me._Tarjoustunnusluku3 = StructuralObject.SetValidValue(value, true, "Tarjoustunnusluku3")
                Me.ReportPropertyChanged("Tarjoustunnusluku3")
            End Set
        End Property
        Private _Tarjoustunnusluku3 As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property TarjousTunnusluku4() As String
            Get
                Return Me._TarjousTunnusluku4
            End Get
            Set
                Me.ReportPropertyChanging("TarjousTunnusluku4")
                Me._TarjousTunnusluku4 = StructuralObject.SetValidValue(value, true, "TarjousTunnusluku4")
                Me.ReportPropertyChanged("TarjousTunnusluku4")
            End Set
        End Property
        Private _TarjousTunnusluku4 As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property TarjousSarakemalli() As String
            Get
                Return Me._TarjousSarakemalli
            End Get
            Set
                Me.ReportPropertyChanging("TarjousSarakemalli")
                Me._TarjousSarakemalli = StructuralObject.SetValidValue(value, true, "TarjousSarakemalli")
                Me.ReportPropertyChanged("TarjousSarakemalli")
            End Set
        End Property
        Private _TarjousSarakemalli As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property TarjousLisasumma() As String
            Get
                Return Me._TarjousLisasumma
            End Get
            Set
                Me.ReportPropertyChanging("TarjousLisasumma")
                Me._TarjousLisasumma = StructuralObject.SetValidValue(value, true, "TarjousLisasumma")
                Me.ReportPropertyChanged("TarjousLisasumma")
            End Set
        End Property
        Private _TarjousLisasumma As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property MuutosvarausKiinteatPros() As System.Nullable(Of Double)
            Get
                Return Me._MuutosvarausKiinteatPros
            End Get
            Set
                Me.ReportPropertyChanging("MuutosvarausKiinteatPros")
                Me._MuutosvarausKiinteatPros = StructuralObject.SetValidValue(value, "MuutosvarausKiinteatPros")
                Me.ReportPropertyChanged("MuutosvarausKiinteatPros")
            End Set
        End Property
        Private _MuutosvarausKiinteatPros As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property MuutosvarausEiKiinteatPros() As System.Nullable(Of Double)
            Get
                Return Me._MuutosvarausEiKiinteatPros
            End Get
            Set
                Me.ReportPropertyChanging("MuutosvarausEiKiinteatPros")
                Me._MuutosvarausEiKiinteatPros = StructuralObject.SetValidValue(value, "MuutosvarausEiKiinteatPros")
                Me.ReportPropertyChanged("MuutosvarausEiKiinteatPros")
            End Set
        End Property
        Private _MuutosvarausEiKiinteatPros As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property YleiskulutPros() As System.Nullable(Of Double)
            Get
                Return Me._YleiskulutPros
            End Get
            Set
                Me.ReportPropertyChanging("YleiskulutPros")
                Me._YleiskulutPros = StructuralObject.SetValidValue(value, "YleiskulutPros")
                Me.ReportPropertyChanged("YleiskulutPros")
            End Set
        End Property
        Private _YleiskulutPros As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property MuitaEria() As System.Nullable(Of Double)
            Get
                Return Me._MuitaEria
            End Get
            Set
                Me.ReportPropertyChanging("MuitaEria")
                Me._MuitaEria = StructuralObject.SetValidValue(value, "MuitaEria")
                Me.ReportPropertyChanged("MuitaEria")
            End Set
        End Property
        Private _MuitaEria As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property RiskivarausPros() As System.Nullable(Of Double)
            Get
                Return Me._RiskivarausPros
            End Get
            Set
                Me.ReportPropertyChanging("RiskivarausPros")
                Me._RiskivarausPros = StructuralObject.SetValidValue(value, "RiskivarausPros")
                Me.ReportPropertyChanged("RiskivarausPros")
            End Set
        End Property
        Private _RiskivarausPros As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Kate() As System.Nullable(Of Double)
            Get
                Return Me._Kate
            End Get
            Set
                Me.ReportPropertyChanging("Kate")
                Me._Kate = StructuralObject.SetValidValue(value, "Kate")
                Me.ReportPropertyChanged("Kate")
            End Set
        End Property
        Private _Kate As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property ErikoisurakatPros() As System.Nullable(Of Double)
            Get
                Return Me._ErikoisurakatPros
            End Get
            Set
                Me.ReportPropertyChanging("ErikoisurakatPros")
                Me._ErikoisurakatPros = StructuralObject.SetValidValue(value, "ErikoisurakatPros")
                Me.ReportPropertyChanged("ErikoisurakatPros")
            End Set
        End Property
        Private _ErikoisurakatPros As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property ErittelyRiskivarausSoskuluPros() As System.Nullable(Of Double)
            Get
                Return Me._ErittelyRiskivarausSoskuluPros
            End Get
            Set
                Me.ReportPropertyChanging("ErittelyRiskivarausSoskuluPros")
                Me._ErittelyRiskivarausSoskuluPros = StructuralObject.SetValidValue(value, "ErittelyRiskivarausSoskuluPros")
                Me.ReportPropertyChanged("ErittelyRiskivarausSoskuluPros")
            End Set
        End Property
        Private _ErittelyRiskivarausSoskuluPros As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property ErittelyRiskivarausMuitaEriaPros() As System.Nullable(Of Double)
            Get
                Return Me._ErittelyRiskivarausMuitaEriaPros
            End Get
            Set
                Me.ReportPropertyChanging("ErittelyRiskivarausMuitaEriaPros")
                Me._ErittelyRiskivarausMuitaEriaPros = StructuralObject.SetValidValue(value, "ErittelyRiskivarausMuitaEriaPros")
                Me.ReportPropertyChanged("ErittelyRiskivarausMuitaEriaPros")
            End Set
        End Property
        Private _ErittelyRiskivarausMuitaEriaPros As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property ErittelyMuutosvarausKiinteaSoskuluPros() As System.Nullable(Of Double)
            Get
                Return Me._ErittelyMuutosvarausKiinteaSoskuluPros
            End Get
            Set
                Me.ReportPropertyChanging("ErittelyMuutosvarausKiinteaSoskuluPros")
                Me._ErittelyMuutosvarausKiinteaSoskuluPros = StructuralObject.SetValidValue(value, "ErittelyMuutosvarausKiinteaSoskuluPros")
                Me.ReportPropertyChanged("ErittelyMuutosvarausKiinteaSoskuluPros")
            End Set
        End Property
        Private _ErittelyMuutosvarausKiinteaSoskuluPros As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property ErittelyMuutosvarausKiinteaMuitaEriaPros() As System.Nullable(Of Double)
            Get
                Return Me._ErittelyMuutosvarausKiinteaMuitaEriaPros
            End Get
            Set
                Me.ReportPropertyChanging("ErittelyMuutosvarausKiinteaMuitaEriaPros")
                Me._ErittelyMuutosvarausKiinteaMuitaEriaPros = StructuralObject.SetValidValue(value, "ErittelyMuutosvarausKiinteaMuitaEriaPros")
                Me.ReportPropertyChanged("ErittelyMuutosvarausKiinteaMuitaEriaPros")
            End Set
        End Property
        Private _ErittelyMuutosvarausKiinteaMuitaEriaPros As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property ErittelyMuutosvarausEiKiinteaSoskuluPros() As System.Nullable(Of Double)
            Get
                Return Me._ErittelyMuutosvarausEiKiinteaSoskuluPros
            End Get
            Set
                Me.ReportPropertyChanging("ErittelyMuutosvarausEiKiinteaSoskuluPros")
                Me._ErittelyMuutosvarausEiKiinteaSoskuluPros = StructuralObject.SetValidValue(value, "ErittelyMuutosvarausEiKiinteaSoskuluPros")
                Me.ReportPropertyChanged("ErittelyMuutosvarausEiKiinteaSoskuluPros")
            End Set
        End Property
        Private _ErittelyMuutosvarausEiKiinteaSoskuluPros As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property ErittelyMuutosvarausEiKiinteaMuitaEriaPros() As System.Nullable(Of Double)
            Get
                Return Me._ErittelyMuutosvarausEiKiinteaMuitaEriaPros
            End Get
            Set
                Me.ReportPropertyChanging("ErittelyMuutosvarausEiKiinteaMuitaEriaPros")
                Me._ErittelyMuutosvarausEiKiinteaMuitaEriaPros = StructuralObject.SetValidValue(value, "ErittelyMuutosvarausEiKiinteaMuitaEriaPros")
                Me.ReportPropertyChanged("ErittelyMuutosvarausEiKiinteaMuitaEriaPros")
            End Set
        End Property
        Private _ErittelyMuutosvarausEiKiinteaMuitaEriaPros As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property ErittelyYleiskulutSoskuluPros() As System.Nullable(Of Double)
            Get
                Return Me._ErittelyYleiskulutSoskuluPros
            End Get
            Set
                Me.ReportPropertyChanging("ErittelyYleiskulutSoskuluPros")
                Me._ErittelyYleiskulutSoskuluPros = StructuralObject.SetValidValue(value, "ErittelyYleiskulutSoskuluPros")
                Me.ReportPropertyChanged("ErittelyYleiskulutSoskuluPros")
            End Set
        End Property
        Private _ErittelyYleiskulutSoskuluPros As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property ErittelyYleiskulutMuitaEriaPros() As System.Nullable(Of Double)
            Get
                Return Me._ErittelyYleiskulutMuitaEriaPros
            End Get
            Set
                Me.ReportPropertyChanging("ErittelyYleiskulutMuitaEriaPros")
                Me._ErittelyYleiskulutMuitaEriaPros = StructuralObject.SetValidValue(value, "ErittelyYleiskulutMuitaEriaPros")
                Me.ReportPropertyChanged("ErittelyYleiskulutMuitaEriaPros")
            End Set
        End Property
        Private _ErittelyYleiskulutMuitaEriaPros As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property ErittelyYleiskulutMuutosvarausKiinteaPros() As System.Nullable(Of Double)
            Get
                Return Me._ErittelyYleiskulutMuutosvarausKiinteaPros
            End Get
            Set
                Me.ReportPropertyChanging("ErittelyYleiskulutMuutosvarausKiinteaPros")
                Me._ErittelyYleiskulutMuutosvarausKiinteaPros = StructuralObject.SetValidValue(value, "ErittelyYleiskulutMuutosvarausKiinteaPros")
                Me.ReportPropertyChanged("ErittelyYleiskulutMuutosvarausKiinteaPros")
            End Set
        End Property
        Private _ErittelyYleiskulutMuutosvarausKiinteaPros As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property ErittelyYleiskulutMuutosvarausEiKiinteaPros() As System.Nullable(Of Double)
            Get
                Return Me._ErittelyYleiskulutMuutosvarausEiKiinteaPros
            End Get
            Set
                Me.ReportPropertyChanging("ErittelyYleiskulutMuutosvarausEiKiinteaPros")
                Me._ErittelyYleiskulutMuutosvarausEiKiinteaPros = StructuralObject.SetValidValue(value, "ErittelyYleiskulutMuutosvarausEiKiinteaPros")
                Me.ReportPropertyChanged("ErittelyYleiskulutMuutosvarausEiKiinteaPros")
            End Set
        End Property
        Private _ErittelyYleiskulutMuutosvarausEiKiinteaPros As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property ErittelyYleiskulutErikoisurakatPros() As System.Nullable(Of Double)
            Get
                Return Me._ErittelyYleiskulutErikoisurakatPros
            End Get
            Set
                Me.ReportPropertyChanging("ErittelyYleiskulutErikoisurakatPros")
                Me._ErittelyYleiskulutErikoisurakatPros = StructuralObject.SetValidValue(value, "ErittelyYleiskulutErikoisurakatPros")
                Me.ReportPropertyChanged("ErittelyYleiskulutErikoisurakatPros")
            End Set
        End Property
        Private _ErittelyYleiskulutErikoisurakatPros As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Indeksi() As System.Nullable(Of Double)
            Get
                Return Me._Indeksi
            End Get
            Set
                Me.ReportPropertyChanging("Indeksi")
                Me._Indeksi = StructuralObject.SetValidValue(value, "Indeksi")
                Me.ReportPropertyChanged("Indeksi")
            End Set
        End Property
        Private _Indeksi As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property erittelyyleiskulutriskivarauspros() As System.Nullable(Of Double)
            Get
                Return Me._erittelyyleiskulutriskivarauspros
            End Get
            Set
                Me.ReportPropertyChanging("erittelyyleiskulutriskivarauspros")
                Me._erittelyyleiskulutriskivarauspros = StructuralObject.SetValidValue(value, "erittelyyleiskulutriskivarauspros")
                Me.ReportPropertyChanged("erittelyyleiskulutriskivarauspros")
            End Set
        End Property
        Private _erittelyyleiskulutriskivarauspros As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property erittelyKateRiskivarauspros() As System.Nullable(Of Double)
            Get
                Return Me._erittelyKateRiskivarauspros
            End Get
            Set
                Me.ReportPropertyChanging("erittelyKateRiskivarauspros")
                Me._erittelyKateRiskivarauspros = StructuralObject.SetValidValue(value, "erittelyKateRiskivarauspros")
                Me.ReportPropertyChanged("erittelyKateRiskivarauspros")
            End Set
        End Property
        Private _erittelyKateRiskivarauspros As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property erittelyKateMuitaEriapros() As System.Nullable(Of Double)
            Get
                Return Me._erittelyKateMuitaEriapros
            End Get
            Set
                Me.ReportPropertyChanging("erittelyKateMuitaEriapros")
                Me._erittelyKateMuitaEriapros = StructuralObject.SetValidValue(value, "erittelyKateMuitaEriapros")
                Me.ReportPropertyChanged("erittelyKateMuitaEriapros")
            End Set
        End Property
        Private _erittelyKateMuitaEriapros As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property erittelyKateSosKulupros() As System.Nullable(Of Double)
            Get
                Return Me._erittelyKateSosKulupros
            End Get
            Set
                Me.ReportPropertyChanging("erittelyKateSosKulupros")
                Me._erittelyKateSosKulupros = StructuralObject.SetValidValue(value, "erittelyKateSosKulupros")
                Me.ReportPropertyChanged("erittelyKateSosKulupros")
            End Set
        End Property
        Private _erittelyKateSosKulupros As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property erittelyKateMuutosvarausKiinteapros() As System.Nullable(Of Double)
            Get
                Return Me._erittelyKateMuutosvarausKiinteapros
            End Get
            Set
                Me.ReportPropertyChanging("erittelyKateMuutosvarausKiinteapros")
                Me._erittelyKateMuutosvarausKiinteapros = StructuralObject.SetValidValue(value, "erittelyKateMuutosvarausKiinteapros")
                Me.ReportPropertyChanged("erittelyKateMuutosvarausKiinteapros")
            End Set
        End Property
        Private _erittelyKateMuutosvarausKiinteapros As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property erittelyKateMuutosvarausEiKiinteapros() As System.Nullable(Of Double)
            Get
                Return Me._erittelyKateMuutosvarausEiKiinteapros
            End Get
            Set
                Me.ReportPropertyChanging("erittelyKateMuutosvarausEiKiinteapros")
                Me._erittelyKateMuutosvarausEiKiinteapros = StructuralObject.SetValidValue(value, "erittelyKateMuutosvarausEiKiinteapros")
                Me.ReportPropertyChanged("erittelyKateMuutosvarausEiKiinteapros")
            End Set
        End Property
        Private _erittelyKateMuutosvarausEiKiinteapros As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property erittelyKateErikoisurakatpros() As System.Nullable(Of Double)
            Get
                Return Me._erittelyKateErikoisurakatpros
            End Get
            Set
                Me.ReportPropertyChanging("erittelyKateErikoisurakatpros")
                Me._erittelyKateErikoisurakatpros = StructuralObject.SetValidValue(value, "erittelyKateErikoisurakatpros")
                Me.ReportPropertyChanged("erittelyKateErikoisurakatpros")
            End Set
        End Property
        Private _erittelyKateErikoisurakatpros As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property erittelyKateYleiskulupros() As System.Nullable(Of Double)
            Get
                Return Me._erittelyKateYleiskulupros
            End Get
            Set
                Me.ReportPropertyChanging("erittelyKateYleiskulupros")
                Me._erittelyKateYleiskulupros = StructuralObject.SetValidValue(value, "erittelyKateYleiskulupros")
                Me.ReportPropertyChanged("erittelyKateYleiskulupros")
            End Set
        End Property
        Private _erittelyKateYleiskulupros As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property toteutusmuoto() As String
            Get
                Return Me._toteutusmuoto
            End Get
            Set
                Me.ReportPropertyChanging("toteutusmuoto")
                Me._toteutusmuoto = StructuralObject.SetValidValue(value, true, "toteutusmuoto")
                Me.ReportPropertyChanged("toteutusmuoto")
            End Set
        End Property
        Private _toteutusmuoto As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property rahoitusmuoto() As String
            Get
                Return Me._rahoitusmuoto
            End Get
            Set
                Me.ReportPropertyChanging("rahoitusmuoto")
                Me._rahoitusmuoto = StructuralObject.SetValidValue(value, true, "rahoitusmuoto")
                Me.ReportPropertyChanged("rahoitusmuoto")
            End Set
        End Property
        Private _rahoitusmuoto As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property kalleusluokka() As String
            Get
                Return Me._kalleusluokka
            End Get
            Set
                Me.ReportPropertyChanging("kalleusluokka")
                Me._kalleusluokka = StructuralObject.SetValidValue(value, true, "kalleusluokka")
                Me.ReportPropertyChanged("kalleusluokka")
            End Set
        End Property
        Private _kalleusluokka As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property tyyppiluokka() As String
            Get
                Return Me._tyyppiluokka
            End Get
            Set
                Me.ReportPropertyChanging("tyyppiluokka")
                Me._tyyppiluokka = StructuralObject.SetValidValue(value, true, "tyyppiluokka")
                Me.ReportPropertyChanged("tyyppiluokka")
            End Set
        End Property
        Private _tyyppiluokka As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property rakennusaika() As String
            Get
                Return Me._rakennusaika
            End Get
            Set
                Me.ReportPropertyChanging("rakennusaika")
                Me._rakennusaika = StructuralObject.SetValidValue(value, true, "rakennusaika")
                Me.ReportPropertyChanged("rakennusaika")
            End Set
        End Property
        Private _rakennusaika As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Tavoitelaskenta() As Short
            Get
                Return Me._Tavoitelaskenta
            End Get
            Set
                Me.ReportPropertyChanging("Tavoitelaskenta")
                Me._Tavoitelaskenta = StructuralObject.SetValidValue(value, "Tavoitelaskenta")
                Me.ReportPropertyChanged("Tavoitelaskenta")
            End Set
        End Property
        Private _Tavoitelaskenta As Short
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property TarjousLaskenta() As Short
            Get
                Return Me._TarjousLaskenta
            End Get
            Set
                Me.ReportPropertyChanging("TarjousLaskenta")
                Me._TarjousLaskenta = StructuralObject.SetValidValue(value, "TarjousLaskenta")
                Me.ReportPropertyChanged("TarjousLaskenta")
            End Set
        End Property
        Private _TarjousLaskenta As Short
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Tarkkailulaskenta() As Short
            Get
                Return Me._Tarkkailulaskenta
            End Get
            Set
                Me.ReportPropertyChanging("Tarkkailulaskenta")
                Me._Tarkkailulaskenta = StructuralObject.SetValidValue(value, "Tarkkailulaskenta")
                Me.ReportPropertyChanged("Tarkkailulaskenta")
            End Set
        End Property
        Private _Tarkkailulaskenta As Short
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property LitteraNimikkeisto() As String
            Get
                Return Me._LitteraNimikkeisto
            End Get
            Set
                Me.ReportPropertyChanging("LitteraNimikkeisto")
                Me._LitteraNimikkeisto = StructuralObject.SetValidValue(value, true, "LitteraNimikkeisto")
                Me.ReportPropertyChanged("LitteraNimikkeisto")
            End Set
        End Property
        Private _LitteraNimikkeisto As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Saannosto() As String
            Get
                Return Me._Saannosto
            End Get
            Set
                Me.ReportPropertyChanging("Saannosto")
                Me._Saannosto = StructuralObject.SetValidValue(value, true, "Saannosto")
                Me.ReportPropertyChanged("Saannosto")
            End Set
        End Property
        Private _Saannosto As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property OletuslitteraTunnus() As String
            Get
                Return Me._OletuslitteraTunnus
            End Get
            Set
                Me.ReportPropertyChanging("OletuslitteraTunnus")
                Me._OletuslitteraTunnus = StructuralObject.SetValidValue(value, true, "OletuslitteraTunnus")
                Me.ReportPropertyChanged("OletuslitteraTunnus")
            End Set
        End Property
        Private _OletuslitteraTunnus As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property OletuslitteraSelite() As String
            Get
                Return Me._OletuslitteraSelite
            End Get
            Set
                Me.ReportPropertyChanging("OletuslitteraSelite")
                Me._OletuslitteraSelite = StructuralObject.SetValidValue(value, true, "OletuslitteraSelite")
                Me.ReportPropertyChanged("OletuslitteraSelite")
            End Set
        End Property
        Private _OletuslitteraSelite As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property OletuslitteraYksikko() As String
            Get
                Return Me._OletuslitteraYksikko
            End Get
            Set
                Me.ReportPropertyChanging("OletuslitteraYksikko")
                Me._OletuslitteraYksikko = StructuralObject.SetValidValue(value, true, "OletuslitteraYksikko")
                Me.ReportPropertyChanged("OletuslitteraYksikko")
            End Set
        End Property
        Private _OletuslitteraYksikko As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property SosiaalikuluLitteraTunnus() As String
            Get
                Return Me._SosiaalikuluLitteraTunnus
            End Get
            Set
                Me.ReportPropertyChanging("SosiaalikuluLitteraTunnus")
                Me._SosiaalikuluLitteraTunnus = StructuralObject.SetValidValue(value, true, "SosiaalikuluLitteraTunnus")
                Me.ReportPropertyChanged("SosiaalikuluLitteraTunnus")
            End Set
        End Property
        Private _SosiaalikuluLitteraTunnus As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property SosiaalikuluLitteraSelite() As String
            Get
                Return Me._SosiaalikuluLitteraSelite
            End Get
            Set
                Me.ReportPropertyChanging("SosiaalikuluLitteraSelite")
                Me._SosiaalikuluLitteraSelite = StructuralObject.SetValidValue(value, true, "SosiaalikuluLitteraSelite")
                Me.ReportPropertyChanged("SosiaalikuluLitteraSelite")
            End Set
        End Property
        Private _SosiaalikuluLitteraSelite As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property SosiaalikuluLitteraYksikko() As String
            Get
                Return Me._SosiaalikuluLitteraYksikko
            End Get
            Set
                Me.ReportPropertyChanging("SosiaalikuluLitteraYksikko")
                Me._SosiaalikuluLitteraYksikko = StructuralObject.SetValidValue(value, true, "SosiaalikuluLitteraYksikko")
                Me.ReportPropertyChanged("SosiaalikuluLitteraYksikko")
            End Set
        End Property
        Private _SosiaalikuluLitteraYksikko As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property SosiaalikulutMukanaSummissa() As Short
            Get
                Return Me._SosiaalikulutMukanaSummissa
            End Get
            Set
                Me.ReportPropertyChanging("SosiaalikulutMukanaSummissa")
                Me._SosiaalikulutMukanaSummissa = StructuralObject.SetValidValue(value, "SosiaalikulutMukanaSummissa")
                Me.ReportPropertyChanged("SosiaalikulutMukanaSummissa")
            End Set
        End Property
        Private _SosiaalikulutMukanaSummissa As Short
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property YleVastuuHenkilo_ID() As String
            Get
                Return Me._YleVastuuHenkilo_ID
            End Get
            Set
                Me.ReportPropertyChanging("YleVastuuHenkilo_ID")
                Me._YleVastuuHenkilo_ID = StructuralObject.SetValidValue(value, true, "YleVastuuHenkilo_ID")
                Me.ReportPropertyChanged("YleVastuuHenkilo_ID")
            End Set
        End Property
        Private _YleVastuuHenkilo_ID As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property MuutosvarausHuomioidaanTarkkailussa() As Short
            Get
                Return Me._MuutosvarausHuomioidaanTarkkailussa
            End Get
            Set
                Me.ReportPropertyChanging("MuutosvarausHuomioidaanTarkkailussa")
                Me._MuutosvarausHuomioidaanTarkkailussa = StructuralObject.SetValidValue(value, "MuutosvarausHuomioidaanTarkkailussa")
                Me.ReportPropertyChanged("MuutosvarausHuomioidaanTarkkailussa")
            End Set
        End Property
        Private _MuutosvarausHuomioidaanTarkkailussa As Short
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property MuutosvarausLaskunSummiin() As Short
            Get
                Return Me._MuutosvarausLaskunSummiin
            End Get
            Set
                Me.ReportPropertyChanging("MuutosvarausLaskunSummiin")
                Me._MuutosvarausLaskunSummiin = StructuralObject.SetValidValue(value, "MuutosvarausLaskunSummiin")
                Me.ReportPropertyChanged("MuutosvarausLaskunSummiin")
            End Set
        End Property
        Private _MuutosvarausLaskunSummiin As Short
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property MuutosvarausLittera() As String
            Get
                Return Me._MuutosvarausLittera
            End Get
            Set
                Me.ReportPropertyChanging("MuutosvarausLittera")
                Me._MuutosvarausLittera = StructuralObject.SetValidValue(value, true, "MuutosvarausLittera")
                Me.ReportPropertyChanged("MuutosvarausLittera")
            End Set
        End Property
        Private _MuutosvarausLittera As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property OletusLaskuKL() As String
            Get
                Return Me._OletusLaskuKL
            End Get
            Set
                Me.ReportPropertyChanging("OletusLaskuKL")
                Me._OletusLaskuKL = StructuralObject.SetValidValue(value, true, "OletusLaskuKL")
                Me.ReportPropertyChanged("OletusLaskuKL")
            End Set
        End Property
        Private _OletusLaskuKL As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property OletusPalkkaKL() As String
            Get
                Return Me._OletusPalkkaKL
            End Get
            Set
                Me.ReportPropertyChanging("OletusPalkkaKL")
                Me._OletusPalkkaKL = StructuralObject.SetValidValue(value, true, "OletusPalkkaKL")
                Me.ReportPropertyChanged("OletusPalkkaKL")
            End Set
        End Property
        Private _OletusPalkkaKL As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property TakSosiaalikuluLitteraTunnus() As String
            Get
                Return Me._TakSosiaalikuluLitteraTunnus
            End Get
            Set
                Me.ReportPropertyChanging("TakSosiaalikuluLitteraTunnus")
                Me._TakSosiaalikuluLitteraTunnus = StructuralObject.SetValidValue(value, true, "TakSosiaalikuluLitteraTunnus")
                Me.ReportPropertyChanged("TakSosiaalikuluLitteraTunnus")
            End Set
        End Property
        Private _TakSosiaalikuluLitteraTunnus As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property TakSosiaalikuluLitteraSelite() As String
            Get
                Return Me._TakSosiaalikuluLitteraSelite
            End Get
            Set
                Me.ReportPropertyChanging("TakSosiaalikuluLitteraSelite")
                Me._TakSosiaalikuluLitteraSelite = StructuralObject.SetValidValue(value, true, "TakSosiaalikuluLitteraSelite")
                Me.ReportPropertyChanged("TakSosiaalikuluLitteraSelite")
            End Set
        End Property
        Private _TakSosiaalikuluLitteraSelite As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property TakSosiaalikuluLitteraYksikko() As String
            Get
                Return Me._TakSosiaalikuluLitteraYksikko
            End Get
            Set
                Me.ReportPropertyChanging("TakSosiaalikuluLitteraYksikko")
                Me._TakSosiaalikuluLitteraYksikko = StructuralObject.SetValidValue(value, true, "TakSosiaalikuluLitteraYksikko")
                Me.ReportPropertyChanged("TakSosiaalikuluLitteraYksikko")
            End Set
        End Property
        Private _TakSosiaalikuluLitteraYksikko As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property TakSosiaalikulutMukanaSummissa() As Short
            Get
                Return Me._TakSosiaalikulutMukanaSummissa
            End Get
            Set
                Me.ReportPropertyChanging("TakSosiaalikulutMukanaSummissa")
                Me._TakSosiaalikulutMukanaSummissa = StructuralObject.SetValidValue(value, "TakSosiaalikulutMukanaSummissa")
                Me.ReportPropertyChanged("TakSosiaalikulutMukanaSummissa")
            End Set
        End Property
        Private _TakSosiaalikulutMukanaSummissa As Short
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property RakennusAikaKK() As System.Nullable(Of Double)
            Get
                Return Me._RakennusAikaKK
            End Get
            Set
                Me.ReportPropertyChanging("RakennusAikaKK")
                Me._RakennusAikaKK = StructuralObject.SetValidValue(value, "RakennusAikaKK")
                Me.ReportPropertyChanged("RakennusAikaKK")
            End Set
        End Property
        Private _RakennusAikaKK As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property RakennusAikaTEHKK() As System.Nullable(Of Double)
            Get
                Return Me._RakennusAikaTEHKK
            End Get
            Set
                Me.ReportPropertyChanging("RakennusAikaTEHKK")
                Me._RakennusAikaTEHKK = StructuralObject.SetValidValue(value, "RakennusAikaTEHKK")
                Me.ReportPropertyChanged("RakennusAikaTEHKK")
            End Set
        End Property
        Private _RakennusAikaTEHKK As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property IndeksiKausi() As String
            Get
                Return Me._IndeksiKausi
            End Get
            Set
                Me.ReportPropertyChanging("IndeksiKausi")
                Me._IndeksiKausi = StructuralObject.SetValidValue(value, true, "IndeksiKausi")
                Me.ReportPropertyChanged("IndeksiKausi")
            End Set
        End Property
        Private _IndeksiKausi As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property OmaKohde() As Short
            Get
                Return Me._OmaKohde
            End Get
            Set
                Me.ReportPropertyChanging("OmaKohde")
                Me._OmaKohde = StructuralObject.SetValidValue(value, "OmaKohde")
                Me.ReportPropertyChanged("OmaKohde")
            End Set
        End Property
        Private _OmaKohde As Short
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property AlvProsOmaKohde() As System.Nullable(Of Double)
            Get
                Return Me._AlvProsOmaKohde
            End Get
            Set
                Me.ReportPropertyChanging("AlvProsOmaKohde")
                Me._AlvProsOmaKohde = StructuralObject.SetValidValue(value, "AlvProsOmaKohde")
                Me.ReportPropertyChanged("AlvProsOmaKohde")
            End Set
        End Property
        Private _AlvProsOmaKohde As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Tilanne() As System.Nullable(Of Short)
            Get
                Return Me._Tilanne
            End Get
            Set
                Me.ReportPropertyChanging("Tilanne")
                Me._Tilanne = StructuralObject.SetValidValue(value, "Tilanne")
                Me.ReportPropertyChanged("Tilanne")
            End Set
        End Property
        Private _Tilanne As System.Nullable(Of Short)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property AlvPros() As System.Nullable(Of Double)
            Get
                Return Me._AlvPros
            End Get
            Set
                Me.ReportPropertyChanging("AlvPros")
                Me._AlvPros = StructuralObject.SetValidValue(value, "AlvPros")
                Me.ReportPropertyChanged("AlvPros")
            End Set
        End Property
        Private _AlvPros As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Merkitty() As System.Nullable(Of Short)
            Get
                Return Me._Merkitty
            End Get
            Set
                Me.ReportPropertyChanging("Merkitty")
                Me._Merkitty = StructuralObject.SetValidValue(value, "Merkitty")
                Me.ReportPropertyChanged("Merkitty")
            End Set
        End Property
        Private _Merkitty As System.Nullable(Of Short)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property ViiteHankeListIndex() As System.Nullable(Of Integer)
            Get
                Return Me._ViiteHankeListIndex
            End Get
            Set
                Me.ReportPropertyChanging("ViiteHankeListIndex")
                Me._ViiteHankeListIndex = StructuralObject.SetValidValue(value, "ViiteHankeListIndex")
                Me.ReportPropertyChanged("ViiteHankeListIndex")
            End Set
        End Property
        Private _ViiteHankeListIndex As System.Nullable(Of Integer)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property pohjakurssivaluutta() As String
            Get
                Return Me._pohjakurssivaluutta
            End Get
            Set
                Me.ReportPropertyChanging("pohjakurssivaluutta")
                Me._pohjakurssivaluutta = StructuralObject.SetValidValue(value, true, "pohjakurssivaluutta")
                Me.ReportPropertyChanged("pohjakurssivaluutta")
            End Set
        End Property
        Private _pohjakurssivaluutta As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property apupanoshinnasto_ProjektiID() As System.Nullable(Of Integer)
            Get
                Return Me._apupanoshinnasto_ProjektiID
            End Get
            Set
                Me.ReportPropertyChanging("apupanoshinnasto_ProjektiID")
                Me._apupanoshinnasto_ProjektiID = StructuralObject.SetValidValue(value, "apupanoshinnasto_ProjektiID")
                Me.ReportPropertyChanged("apupanoshinnasto_ProjektiID")
            End Set
        End Property
        Private _apupanoshinnasto_ProjektiID As System.Nullable(Of Integer)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property TilaluettelonOletuskieli() As System.Nullable(Of Short)
            Get
                Return Me._TilaluettelonOletuskieli
            End Get
            Set
                Me.ReportPropertyChanging("TilaluettelonOletuskieli")
                Me._TilaluettelonOletuskieli = StructuralObject.SetValidValue(value, "TilaluettelonOletuskieli")
                Me.ReportPropertyChanged("TilaluettelonOletuskieli")
            End Set
        End Property
        Private _TilaluettelonOletuskieli As System.Nullable(Of Short)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Kaltevuuskaava() As String
            Get
                Return Me._Kaltevuuskaava
            End Get
            Set
                Me.ReportPropertyChanging("Kaltevuuskaava")
                Me._Kaltevuuskaava = StructuralObject.SetValidValue(value, true, "Kaltevuuskaava")
                Me.ReportPropertyChanged("Kaltevuuskaava")
            End Set
        End Property
        Private _Kaltevuuskaava As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property KaltevuuskaavanSymboli() As String
            Get
                Return Me._KaltevuuskaavanSymboli
            End Get
            Set
                Me.ReportPropertyChanging("KaltevuuskaavanSymboli")
                Me._KaltevuuskaavanSymboli = StructuralObject.SetValidValue(value, true, "KaltevuuskaavanSymboli")
                Me.ReportPropertyChanged("KaltevuuskaavanSymboli")
            End Set
        End Property
        Private _KaltevuuskaavanSymboli As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property PohjaAlaSymboli() As String
            Get
                Return Me._PohjaAlaSymboli
            End Get
            Set
                Me.ReportPropertyChanging("PohjaAlaSymboli")
                Me._PohjaAlaSymboli = StructuralObject.SetValidValue(value, true, "PohjaAlaSymboli")
                Me.ReportPropertyChanged("PohjaAlaSymboli")
            End Set
        End Property
        Private _PohjaAlaSymboli As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property PiiriSymboli() As String
            Get
                Return Me._PiiriSymboli
            End Get
            Set
                Me.ReportPropertyChanging("PiiriSymboli")
                Me._PiiriSymboli = StructuralObject.SetValidValue(value, true, "PiiriSymboli")
                Me.ReportPropertyChanged("PiiriSymboli")
            End Set
        End Property
        Private _PiiriSymboli As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property KorkeusSymboli() As String
            Get
                Return Me._KorkeusSymboli
            End Get
            Set
                Me.ReportPropertyChanging("KorkeusSymboli")
                Me._KorkeusSymboli = StructuralObject.SetValidValue(value, true, "KorkeusSymboli")
                Me.ReportPropertyChanged("KorkeusSymboli")
            End Set
        End Property
        Private _KorkeusSymboli As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property KaltevuusSymboli() As String
            Get
                Return Me._KaltevuusSymboli
            End Get
            Set
                Me.ReportPropertyChanging("KaltevuusSymboli")
                Me._KaltevuusSymboli = StructuralObject.SetValidValue(value, true, "KaltevuusSymboli")
                Me.ReportPropertyChanged("KaltevuusSymboli")
            End Set
        End Property
        Private _KaltevuusSymboli As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Tyyppi() As System.Nullable(Of Short)
            Get
                Return Me._Tyyppi
            End Get
            Set
                Me.ReportPropertyChanging("Tyyppi")
                Me._Tyyppi = StructuralObject.SetValidValue(value, "Tyyppi")
                Me.ReportPropertyChanged("Tyyppi")
            End Set
        End Property
        Private _Tyyppi As System.Nullable(Of Short)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property TarjousSosiaalikuluPros() As System.Nullable(Of Double)
            Get
                Return Me._TarjousSosiaalikuluPros
            End Get
            Set
                Me.ReportPropertyChanging("TarjousSosiaalikuluPros")
                Me._TarjousSosiaalikuluPros = StructuralObject.SetValidValue(value, "TarjousSosiaalikuluPros")
                Me.ReportPropertyChanged("TarjousSosiaalikuluPros")
            End Set
        End Property
        Private _TarjousSosiaalikuluPros As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property AluePros() As System.Nullable(Of Double)
            Get
                Return Me._AluePros
            End Get
            Set
                Me.ReportPropertyChanging("AluePros")
                Me._AluePros = StructuralObject.SetValidValue(value, "AluePros")
                Me.ReportPropertyChanged("AluePros")
            End Set
        End Property
        Private _AluePros As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property YleAlue_ID() As String
            Get
                Return Me._YleAlue_ID
            End Get
            Set
                Me.ReportPropertyChanging("YleAlue_ID")
                Me._YleAlue_ID = StructuralObject.SetValidValue(value, true, "YleAlue_ID")
                Me.ReportPropertyChanged("YleAlue_ID")
            End Set
        End Property
        Private _YleAlue_ID As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property LaskAjankIndeksi() As System.Nullable(Of Double)
            Get
                Return Me._LaskAjankIndeksi
            End Get
            Set
                Me.ReportPropertyChanging("LaskAjankIndeksi")
                Me._LaskAjankIndeksi = StructuralObject.SetValidValue(value, "LaskAjankIndeksi")
                Me.ReportPropertyChanged("LaskAjankIndeksi")
            End Set
        End Property
        Private _LaskAjankIndeksi As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property erittelyYleiskulutAluePros() As System.Nullable(Of Double)
            Get
                Return Me._erittelyYleiskulutAluePros
            End Get
            Set
                Me.ReportPropertyChanging("erittelyYleiskulutAluePros")
                Me._erittelyYleiskulutAluePros = StructuralObject.SetValidValue(value, "erittelyYleiskulutAluePros")
                Me.ReportPropertyChanged("erittelyYleiskulutAluePros")
            End Set
        End Property
        Private _erittelyYleiskulutAluePros As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property erittelyRiskivarausAluePros() As System.Nullable(Of Double)
            Get
                Return Me._erittelyRiskivarausAluePros
            End Get
            Set
                Me.ReportPropertyChanging("erittelyRiskivarausAluePros")
                Me._erittelyRiskivarausAluePros = StructuralObject.SetValidValue(value, "erittelyRiskivarausAluePros")
                Me.ReportPropertyChanged("erittelyRiskivarausAluePros")
            End Set
        End Property
        Private _erittelyRiskivarausAluePros As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property erittelyKateAluePros() As System.Nullable(Of Double)
            Get
                Return Me._erittelyKateAluePros
            End Get
            Set
                Me.ReportPropertyChanging("erittelyKateAluePros")
                Me._erittelyKateAluePros = StructuralObject.SetValidValue(value, "erittelyKateAluePros")
                Me.ReportPropertyChanged("erittelyKateAluePros")
            End Set
        End Property
        Private _erittelyKateAluePros As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property erittelyYleiskulutTyomaatekniikkaPros() As System.Nullable(Of Double)
            Get
                Return Me._erittelyYleiskulutTyomaatekniikkaPros
            End Get
            Set
                Me.ReportPropertyChanging("erittelyYleiskulutTyomaatekniikkaPros")
                Me._erittelyYleiskulutTyomaatekniikkaPros = StructuralObject.SetValidValue(value, "erittelyYleiskulutTyomaatekniikkaPros")
                Me.ReportPropertyChanged("erittelyYleiskulutTyomaatekniikkaPros")
            End Set
        End Property
        Private _erittelyYleiskulutTyomaatekniikkaPros As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property erittelyKateTyomaatekniikkaPros() As System.Nullable(Of Double)
            Get
                Return Me._erittelyKateTyomaatekniikkaPros
            End Get
            Set
                Me.ReportPropertyChanging("erittelyKateTyomaatekniikkaPros")
                Me._erittelyKateTyomaatekniikkaPros = StructuralObject.SetValidValue(value, "erittelyKateTyomaatekniikkaPros")
                Me.ReportPropertyChanged("erittelyKateTyomaatekniikkaPros")
            End Set
        End Property
        Private _erittelyKateTyomaatekniikkaPros As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property erittelyRiskivarausTyomaatekniikkaPros() As System.Nullable(Of Double)
            Get
                Return Me._erittelyRiskivarausTyomaatekniikkaPros
            End Get
            Set
                Me.ReportPropertyChanging("erittelyRiskivarausTyomaatekniikkaPros")
                Me._erittelyRiskivarausTyomaatekniikkaPros = StructuralObject.SetValidValue(value, "erittelyRiskivarausTyomaatekniikkaPros")
                Me.ReportPropertyChanged("erittelyRiskivarausTyomaatekniikkaPros")
            End Set
        End Property
        Private _erittelyRiskivarausTyomaatekniikkaPros As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property erittelyRiskivarausYleiskuluPros() As System.Nullable(Of Double)
            Get
                Return Me._erittelyRiskivarausYleiskuluPros
            End Get
            Set
                Me.ReportPropertyChanging("erittelyRiskivarausYleiskuluPros")
                Me._erittelyRiskivarausYleiskuluPros = StructuralObject.SetValidValue(value, "erittelyRiskivarausYleiskuluPros")
                Me.ReportPropertyChanged("erittelyRiskivarausYleiskuluPros")
            End Set
        End Property
        Private _erittelyRiskivarausYleiskuluPros As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property UrakkaSumma() As Double
            Get
                Return Me._UrakkaSumma
            End Get
            Set
                Me.ReportPropertyChanging("UrakkaSumma")
                Me._UrakkaSumma = StructuralObject.SetValidValue(value, "UrakkaSumma")
                Me.ReportPropertyChanged("UrakkaSumma")
            End Set
        End Property
        Private _UrakkaSumma As Double
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Insinoorinkate() As Short
            Get
                Return Me._Insinoorinkate
            End Get
            Set
                Me.ReportPropertyChanging("Insinoorinkate")
                Me._Insinoorinkate = StructuralObject.SetValidValue(value, "Insinoorinkate")
                Me.ReportPropertyChanged("Insinoorinkate")
            End Set
        End Property
        Private _Insinoorinkate As Short
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property upsize_ts() As Byte()
            Get
                Return StructuralObject.GetValidValue(Me._upsize_ts)
            End Get
            Set
                Me.ReportPropertyChanging("upsize_ts")
                Me._upsize_ts = StructuralObject.SetValidValue(value, true, "upsize_ts")
                Me.ReportPropertyChanged("upsize_ts")
            End Set
        End Property
        Private _upsize_ts As Byte()
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property PerustaUudetLitterat() As Short
            Get
                Return Me._PerustaUudetLitterat
            End Get
            Set
                Me.ReportPropertyChanging("PerustaUudetLitterat")
                Me._PerustaUudetLitterat = StructuralObject.SetValidValue(value, "PerustaUudetLitterat")
                Me.ReportPropertyChanged("PerustaUudetLitterat")
            End Set
        End Property
        Private _PerustaUudetLitterat As Short
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property SosiaaliKulunNayttoKL() As String
            Get
                Return Me._SosiaaliKulunNayttoKL
            End Get
            Set
                Me.ReportPropertyChanging("SosiaaliKulunNayttoKL")
                Me._SosiaaliKulunNayttoKL = StructuralObject.SetValidValue(value, false, "SosiaaliKulunNayttoKL")
                Me.ReportPropertyChanged("SosiaaliKulunNayttoKL")
            End Set
        End Property
        Private _SosiaaliKulunNayttoKL As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Valmiusasteprosenttikaytossa() As Short
            Get
                Return Me._Valmiusasteprosenttikaytossa
            End Get
            Set
                Me.ReportPropertyChanging("Valmiusasteprosenttikaytossa")
                Me._Valmiusasteprosenttikaytossa = StructuralObject.SetValidValue(value, "Valmiusasteprosenttikaytossa")
                Me.ReportPropertyChanged("Valmiusasteprosenttikaytossa")
            End Set
        End Property
        Private _Valmiusasteprosenttikaytossa As Short
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property KeskiTuntiAnsio() As Double
            Get
                Return Me._KeskiTuntiAnsio
            End Get
            Set
                Me.ReportPropertyChanging("KeskiTuntiAnsio")
                Me._KeskiTuntiAnsio = StructuralObject.SetValidValue(value, "KeskiTuntiAnsio")
                Me.ReportPropertyChanged("KeskiTuntiAnsio")
            End Set
        End Property
        Private _KeskiTuntiAnsio As Double
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property YleProjektiAlaRyhma_ID() As String
            Get
                Return Me._YleProjektiAlaRyhma_ID
            End Get
            Set
                Me.ReportPropertyChanging("YleProjektiAlaRyhma_ID")
                Me._YleProjektiAlaRyhma_ID = StructuralObject.SetValidValue(value, true, "YleProjektiAlaRyhma_ID")
                Me.ReportPropertyChanged("YleProjektiAlaRyhma_ID")
            End Set
        End Property
        Private _YleProjektiAlaRyhma_ID As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property TarkistaLitteratProjektilta() As Short
            Get
                Return Me._TarkistaLitteratProjektilta
            End Get
            Set
                Me.ReportPropertyChanging("TarkistaLitteratProjektilta")
                Me._TarkistaLitteratProjektilta = StructuralObject.SetValidValue(value, "TarkistaLitteratProjektilta")
                Me.ReportPropertyChanged("TarkistaLitteratProjektilta")
            End Set
        End Property
        Private _TarkistaLitteratProjektilta As Short
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property SiirrettyTavoitteeseen() As Short
            Get
                Return Me._SiirrettyTavoitteeseen
            End Get
            Set
                Me.ReportPropertyChanging("SiirrettyTavoitteeseen")
                Me._SiirrettyTavoitteeseen = StructuralObject.SetValidValue(value, "SiirrettyTavoitteeseen")
                Me.ReportPropertyChanged("SiirrettyTavoitteeseen")
            End Set
        End Property
        Private _SiirrettyTavoitteeseen As Short
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property ArchiCAD() As Short
            Get
                Return Me._ArchiCAD
            End Get
            Set
                Me.ReportPropertyChanging("ArchiCAD")
                Me._ArchiCAD = StructuralObject.SetValidValue(value, "ArchiCAD")
                Me.ReportPropertyChanged("ArchiCAD")
            End Set
        End Property
        Private _ArchiCAD As Short
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property TavIndeksi() As System.Nullable(Of Double)
            Get
                Return Me._TavIndeksi
            End Get
            Set
                Me.ReportPropertyChanging("TavIndeksi")
                Me._TavIndeksi = StructuralObject.SetValidValue(value, "TavIndeksi")
                Me.ReportPropertyChanged("TavIndeksi")
            End Set
        End Property
        Private _TavIndeksi As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property TakIndeksi() As System.Nullable(Of Double)
            Get
                Return Me._TakIndeksi
            End Get
            Set
                Me.ReportPropertyChanging("TakIndeksi")
                Me._TakIndeksi = StructuralObject.SetValidValue(value, "TakIndeksi")
                Me.ReportPropertyChanged("TakIndeksi")
            End Set
        End Property
        Private _TakIndeksi As System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property RakennusAikaAlkaa() As System.Nullable(Of Date)
            Get
                Return Me._RakennusAikaAlkaa
            End Get
            Set
                Me.ReportPropertyChanging("RakennusAikaAlkaa")
                Me._RakennusAikaAlkaa = StructuralObject.SetValidValue(value, "RakennusAikaAlkaa")
                Me.ReportPropertyChanged("RakennusAikaAlkaa")
            End Set
        End Property
        Private _RakennusAikaAlkaa As System.Nullable(Of Date)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property RakennusAikaPaattyy() As System.Nullable(Of Date)
            Get
                Return Me._RakennusAikaPaattyy
            End Get
            Set
                Me.ReportPropertyChanging("RakennusAikaPaattyy")
                Me._RakennusAikaPaattyy = StructuralObject.SetValidValue(value, "RakennusAikaPaattyy")
                Me.ReportPropertyChanged("RakennusAikaPaattyy")
            End Set
        End Property
        Private _RakennusAikaPaattyy As System.Nullable(Of Date)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Vaihe() As String
            Get
                Return Me._Vaihe
            End Get
            Set
                Me.ReportPropertyChanging("Vaihe")
                Me._Vaihe = StructuralObject.SetValidValue(value, true, "Vaihe")
                Me.ReportPropertyChanged("Vaihe")
            End Set
        End Property
        Private _Vaihe As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property ROL_SuhdanneKorjaus() As Double
            Get
                Return Me._ROL_SuhdanneKorjaus
            End Get
            Set
                Me.ReportPropertyChanging("ROL_SuhdanneKorjaus")
                Me._ROL_SuhdanneKorjaus = StructuralObject.SetValidValue(value, "ROL_SuhdanneKorjaus")
                Me.ReportPropertyChanged("ROL_SuhdanneKorjaus")
            End Set
        End Property
        Private _ROL_SuhdanneKorjaus As Double
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property ROL_TyomaaKatePros() As Double
            Get
                Return Me._ROL_TyomaaKatePros
            End Get
            Set
                Me.ReportPropertyChanging("ROL_TyomaaKatePros")
                Me._ROL_TyomaaKatePros = StructuralObject.SetValidValue(value, "ROL_TyomaaKatePros")
                Me.ReportPropertyChanged("ROL_TyomaaKatePros")
            End Set
        End Property
        Private _ROL_TyomaaKatePros As Double
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property ROL_RKIndeksiKorjaus() As Double
            Get
                Return Me._ROL_RKIndeksiKorjaus
            End Get
            Set
                Me.ReportPropertyChanging("ROL_RKIndeksiKorjaus")
                Me._ROL_RKIndeksiKorjaus = StructuralObject.SetValidValue(value, "ROL_RKIndeksiKorjaus")
                Me.ReportPropertyChanged("ROL_RKIndeksiKorjaus")
            End Set
        End Property
        Private _ROL_RKIndeksiKorjaus As Double
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property NaytaPanoskerroin() As Short
            Get
                Return Me._NaytaPanoskerroin
            End Get
            Set
                Me.ReportPropertyChanging("NaytaPanoskerroin")
                Me._NaytaPanoskerroin = StructuralObject.SetValidValue(value, "NaytaPanoskerroin")
                Me.ReportPropertyChanged("NaytaPanoskerroin")
            End Set
        End Property
        Private _NaytaPanoskerroin As Short
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property TilaKytkennatPaivitetty() As Short
            Get
                Return Me._TilaKytkennatPaivitetty
            End Get
            Set
                Me.ReportPropertyChanging("TilaKytkennatPaivitetty")
                Me._TilaKytkennatPaivitetty = StructuralObject.SetValidValue(value, "TilaKytkennatPaivitetty")
                Me.ReportPropertyChanged("TilaKytkennatPaivitetty")
            End Set
        End Property
        Private _TilaKytkennatPaivitetty As Short
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property OhjelmaTyyppi() As Integer
            Get
                Return Me._OhjelmaTyyppi
            End Get
            Set
                Me.ReportPropertyChanging("OhjelmaTyyppi")
                Me._OhjelmaTyyppi = StructuralObject.SetValidValue(value, "OhjelmaTyyppi")
                Me.ReportPropertyChanged("OhjelmaTyyppi")
            End Set
        End Property
        Private _OhjelmaTyyppi As Integer
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property KayttoLiittymaAsetus() As Integer
            Get
                Return Me._KayttoLiittymaAsetus
            End Get
            Set
                Me.ReportPropertyChanging("KayttoLiittymaAsetus")
                Me._KayttoLiittymaAsetus = StructuralObject.SetValidValue(value, "KayttoLiittymaAsetus")
                Me.ReportPropertyChanged("KayttoLiittymaAsetus")
            End Set
        End Property
        Private _KayttoLiittymaAsetus As Integer
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property TilaLTStandardiProjekti_ID() As System.Nullable(Of Integer)
            Get
                Return Me._TilaLTStandardiProjekti_ID
            End Get
            Set
                Me.ReportPropertyChanging("TilaLTStandardiProjekti_ID")
                Me._TilaLTStandardiProjekti_ID = StructuralObject.SetValidValue(value, "TilaLTStandardiProjekti_ID")
                Me.ReportPropertyChanged("TilaLTStandardiProjekti_ID")
            End Set
        End Property
        Private _TilaLTStandardiProjekti_ID As System.Nullable(Of Integer)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property ShiftHours() As Double
            Get
                Return Me._ShiftHours
            End Get
            Set
                Me.ReportPropertyChanging("ShiftHours")
                Me._ShiftHours = StructuralObject.SetValidValue(value, "ShiftHours")
                Me.ReportPropertyChanged("ShiftHours")
            End Set
        End Property
        Private _ShiftHours As Double
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Area() As String
            Get
                Return Me._Area
            End Get
            Set
                Me.ReportPropertyChanging("Area")
                Me._Area = StructuralObject.SetValidValue(value, false, "Area")
                Me.ReportPropertyChanged("Area")
            End Set
        End Property
        Private _Area As String
        
        #End Region
        
        #Region "Navigation Properties"
        
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "Project1ProjectLetterLibrary", "ProjectLetterLibrary")>  _
        Public Property ProjectLetterLibraries() As EntityCollection(Of ProjectLetterLibrary)
            Get
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of ProjectLetterLibrary)("TCMBudgetModel.Project1ProjectLetterLibrary", "ProjectLetterLibrary")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of ProjectLetterLibrary)("TCMBudgetModel.Project1ProjectLetterLibrary", "ProjectLetterLibrary", value)
                End If
            End Set
        End Property
        
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "Project1ProjectLocation", "ProjectLocation")>  _
        Public Property ProjectLocations() As EntityCollection(Of ProjectLocation)
            Get
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of ProjectLocation)("TCMBudgetModel.Project1ProjectLocation", "ProjectLocation")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of ProjectLocation)("TCMBudgetModel.Project1ProjectLocation", "ProjectLocation", value)
                End If
            End Set
        End Property
        
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "Project1Calculation1", "Calculation1")>  _
        Public Property Calculations1() As EntityCollection(Of Calculation1)
            Get
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of Calculation1)("TCMBudgetModel.Project1Calculation1", "Calculation1")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of Calculation1)("TCMBudgetModel.Project1Calculation1", "Calculation1", value)
                End If
            End Set
        End Property
        
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "Project1CostClass1", "CostClass1")>  _
        Public Property CostClasses1() As EntityCollection(Of CostClass1)
            Get
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of CostClass1)("TCMBudgetModel.Project1CostClass1", "CostClass1")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of CostClass1)("TCMBudgetModel.Project1CostClass1", "CostClass1", value)
                End If
            End Set
        End Property
        
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "Project1Space", "Space")>  _
        Public Property Spaces() As EntityCollection(Of Space)
            Get
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of Space)("TCMBudgetModel.Project1Space", "Space")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of Space)("TCMBudgetModel.Project1Space", "Space", value)
                End If
            End Set
        End Property
        
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "Project1Apartment", "Apartment")>  _
        Public Property Apartments() As EntityCollection(Of Apartment)
            Get
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of Apartment)("TCMBudgetModel.Project1Apartment", "Apartment")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of Apartment)("TCMBudgetModel.Project1Apartment", "Apartment", value)
                End If
            End Set
        End Property
        
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "Project1LocationSnapshot", "LocationSnapshot")>  _
        Public Property LocationSnapshots() As EntityCollection(Of LocationSnapshot)
            Get
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of LocationSnapshot)("TCMBudgetModel.Project1LocationSnapshot", "LocationSnapshot")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of LocationSnapshot)("TCMBudgetModel.Project1LocationSnapshot", "LocationSnapshot", value)
                End If
            End Set
        End Property
        
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "Project1ClassificationSystemGroup", "ClassificationSystemGroup")>  _
        Public Property ClassificationSystemGroups() As EntityCollection(Of ClassificationSystemGroup)
            Get
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of ClassificationSystemGroup)("TCMBudgetModel.Project1ClassificationSystemGroup", "ClassificationSystemGroup")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of ClassificationSystemGroup)("TCMBudgetModel.Project1ClassificationSystemGroup", "ClassificationSystemGroup", value)
                End If
            End Set
        End Property
        
        #End Region
        
    End Class
    
End Namespace
