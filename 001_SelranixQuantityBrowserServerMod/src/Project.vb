' Defines the Entity Framework entity for one row of the TCMModel Project type, with RIA Services
' metadata attached for client code generation. The shared CreateProject factory builds a new
' instance and fills every scalar declared IsNullable false, and it does so through the public
' setters, so their null checks apply. Each scalar setter calls ReportPropertyChanging, stores the
' value through StructuralObject.SetValidValue, then calls ReportPropertyChanged, which lets an
' attached object context record which columns must be written on save. Calculations is the one
' navigation property and reads its collection from the entity's RelationshipManager instead of a
' field. The nested ProjectMetadata class is linked by MetadataTypeAttribute and hides two members
' from the client-side entity.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.ServiceModel.DomainServices.Server
Imports System.Xml.Serialization


''' <summary>
''' Serializable lets field-based formatters copy the private backing fields. DataContract with
''' IsReference true makes the data contract serializer write each object once and refer back to it
''' later, so shared instances and cycles in an entity graph are neither duplicated nor followed
''' forever. EdmEntityTypeAttribute binds the class to entity type Project in namespace TCMModel,
''' and MetadataTypeAttribute points RIA Services at ProjectMetadata for extra per-member
''' attributes.
''' </summary>
<Serializable(),  _
 EdmEntityTypeAttribute(NamespaceName:="TCMModel", Name:="Project"),  _
 DataContract(IsReference:=true),  _
 MetadataTypeAttribute(GetType(Project.ProjectMetadata))>  _
Public Class Project
    Inherits EntityObject
    
    ''' <summary>
    ''' Takes one positional argument for each scalar declared IsNullable false, and no others, so a
    ''' caller cannot leave a required column unset; nullable properties stay at Nothing. Many
    ''' parameters share the Short or Double type, so swapping two arguments still compiles and only
    ''' shows up as wrong data. Passing Nothing for projectNumber, version or sosiaaliKulunNayttoKL
    ''' makes the matching setter throw a ConstraintException, and then no instance is returned.
    ''' </summary>
    Public Shared Function CreateProject(ByVal projectID As Integer, ByVal projectNumber As String, ByVal version As String, ByVal eiValuuttaKasittelya As Short, ByVal kopioiStandardiAlakohteeltaHinnat As Short, ByVal tavoitelaskenta As Short, ByVal tarjousLaskenta As Short, ByVal tarkkailulaskenta As Short, ByVal sosiaalikulutMukanaSummissa As Short, ByVal muutosvarausHuomioidaanTarkkailussa As Short, ByVal muutosvarausLaskunSummiin As Short, ByVal takSosiaalikulutMukanaSummissa As Short, ByVal omaKohde As Short, ByVal urakkaSumma As Double, ByVal insinoorinkate As Short, ByVal perustaUudetLitterat As Short, ByVal sosiaaliKulunNayttoKL As String, ByVal valmiusasteprosenttikaytossa As Short, ByVal keskiTuntiAnsio As Double, ByVal tarkistaLitteratProjektilta As Short, ByVal siirrettyTavoitteeseen As Short, ByVal archiCAD As Short, ByVal rOL_SuhdanneKorjaus As Double, ByVal rOL_TyomaaKatePros As Double, ByVal rOL_RKIndeksiKorjaus As Double, ByVal naytaPanoskerroin As Short, ByVal tilaKytkennatPaivitetty As Short, ByVal ohjelmaTyyppi As Integer, ByVal kayttoLiittymaAsetus As Integer, ByVal shiftHours As Double) As Project
        ' The implicit parameterless constructor leaves every field at its default: 0 for the
        ' numeric types, Nothing for strings, nullable values and the byte array. The assignments
        ' below overwrite only the required ones.
        Dim newProject As Project = New Project()
        ' The instance is not yet tracked, so assigning the key here is allowed. Because of the
        ' equality guard in the ProjectID setter, a projectID of 0, the same as the default,
        ' raises no change notifications at all, while 42 raises both.
        newProject.ProjectID = projectID
        ' This is the first assignment that can throw. A Nothing argument fails inside
        ' SetValidValue after ReportPropertyChanging has already run for ProjectNumber.
        newProject.ProjectNumber = projectNumber
        ' Version is the second required string, so Nothing fails here in the same way as
        ' ProjectNumber.
        newProject.Version = version
        ' The Short arguments from here on are stored exactly as passed. SetValidValue checks no
        ' range on value types, so any Short from -32768 to 32767 is accepted.
        newProject.EiValuuttaKasittelya = eiValuuttaKasittelya
        newProject.KopioiStandardiAlakohteeltaHinnat = kopioiStandardiAlakohteeltaHinnat
        newProject.Tavoitelaskenta = tavoitelaskenta
        newProject.TarjousLaskenta = tarjousLaskenta
        newProject.Tarkkailulaskenta = tarkkailulaskenta
        newProject.SosiaalikulutMukanaSummissa = sosiaalikulutMukanaSummissa
        newProject.MuutosvarausHuomioidaanTarkkailussa = muutosvarausHuomioidaanTarkkailussa
        newProject.MuutosvarausLaskunSummiin = muutosvarausLaskunSummiin
        newProject.TakSosiaalikulutMukanaSummissa = takSosiaalikulutMukanaSummissa
        newProject.OmaKohde = omaKohde
        ' UrakkaSumma is a required Double. It is not rounded or checked, so values such as NaN or
        ' negative amounts reach the field unchanged.
        newProject.UrakkaSumma = urakkaSumma
        newProject.Insinoorinkate = insinoorinkate
        newProject.PerustaUudetLitterat = perustaUudetLitterat
        ' SosiaaliKulunNayttoKL is the third and last required string, and the last argument for
        ' which Nothing is rejected.
        newProject.SosiaaliKulunNayttoKL = sosiaaliKulunNayttoKL
        newProject.Valmiusasteprosenttikaytossa = valmiusasteprosenttikaytossa
        newProject.KeskiTuntiAnsio = keskiTuntiAnsio
        newProject.TarkistaLitteratProjektilta = tarkistaLitteratProjektilta
        newProject.SiirrettyTavoitteeseen = siirrettyTavoitteeseen
        newProject.ArchiCAD = archiCAD
        ' The three ROL_ values are required Doubles that are stored independently of one another;
        ' none of them is derived from another here.
        newProject.ROL_SuhdanneKorjaus = rOL_SuhdanneKorjaus
        newProject.ROL_TyomaaKatePros = rOL_TyomaaKatePros
        newProject.ROL_RKIndeksiKorjaus = rOL_RKIndeksiKorjaus
        newProject.NaytaPanoskerroin = naytaPanoskerroin
        newProject.TilaKytkennatPaivitetty = tilaKytkennatPaivitetty
        ' OhjelmaTyyppi and KayttoLiittymaAsetus are Integer rather than Short, so their permitted
        ' range is the full 32-bit signed range.
        newProject.OhjelmaTyyppi = ohjelmaTyyppi
        newProject.KayttoLiittymaAsetus = kayttoLiittymaAsetus
        ' ShiftHours is the last required value. The result has not been added to any context, so
        ' it is inserted only after the caller adds it to one and saves.
        newProject.ShiftHours = shiftHours
        ' The caller receives a detached object with every required property set. Its change
        ' notifications have fired against no tracker, so no change state is carried over.
        Return newProject
    End Function
    
    ''' <summary>
    ''' EntityKeyProperty true makes ProjectID the entity key; the object context identifies
    ''' instances by this value, and ProjectID is the only key member declared in the class.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property ProjectID() As Integer
        Get
            ' The getter returns the field directly, with no lazy load or conversion.
            Return Me._ProjectID
        End Get
        Set
            ' This is the only setter in the class that compares before reporting. Entity
            ' Framework rejects key changes on a tracked entity, so the guard lets code assign the
            ' current ID again, for example 7 to an entity whose key is already 7, without any
            ' notification or error. Only a different value reaches ReportPropertyChanging.
            If (Me._ProjectID <> Value) Then
                ' For an attached entity in a state where the key may not change, the error is
                ' raised here, before the field is touched.
                Me.ReportPropertyChanging("ProjectID")
                ' For an Integer, SetValidValue returns the value it is given, so this line is in
                ' effect a plain assignment routed through the library helper.
                Me._ProjectID = StructuralObject.SetValidValue(Value, "ProjectID")
                ' ReportPropertyChanged must follow the assignment: it tells the tracker the new
                ' value is in place and raises PropertyChanged for bound views.
                Me.ReportPropertyChanged("ProjectID")
            End If
        End Set
    End Property
    Private _ProjectID As Integer
    
    ''' <summary>
    ''' ProjectNumber is a required string. SetValidValue receives isNullable False, so Nothing is
    ''' rejected with a ConstraintException, while any non-Nothing string is stored as given.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property ProjectNumber() As String
        Get
            Return Me._ProjectNumber
        End Get
        Set
            ' There is no equality check here, unlike ProjectID, so assigning the current text
            ' again still marks the property as modified for the tracker and raises
            ' PropertyChanged.
            Me.ReportPropertyChanging("ProjectNumber")
            ' When Value is Nothing the exception comes after ReportPropertyChanging has run, so
            ' the field keeps its previous value and ReportPropertyChanged is not reached for that
            ' assignment.
            Me._ProjectNumber = StructuralObject.SetValidValue(Value, false, "ProjectNumber")
            ' Without this call the context would not see the new value, and the column would be
            ' left out of the next save.
            Me.ReportPropertyChanged("ProjectNumber")
        End Set
    End Property
    Private _ProjectNumber As String
    
    ''' <summary>
    ''' Version is a required string that follows the same rules as ProjectNumber. A Project built
    ''' with New rather than CreateProject keeps Nothing in this field until something assigns it,
    ''' because the constructor bypasses the setter.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Version() As String
        Get
            Return Me._Version
        End Get
        Set
            Me.ReportPropertyChanging("Version")
            Me._Version = StructuralObject.SetValidValue(Value, false, "Version")
            Me.ReportPropertyChanged("Version")
        End Set
    End Property
    Private _Version As String
    
    ''' <summary>
    ''' Name is the first of the optional strings. The True argument to SetValidValue lets Nothing
    ''' through, so code that reads Name has to allow for Nothing as well as text.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Name() As String
        Get
            Return Me._Name
        End Get
        Set
            Me.ReportPropertyChanging("Name")
            Me._Name = StructuralObject.SetValidValue(Value, true, "Name")
            Me.ReportPropertyChanged("Name")
        End Set
    End Property
    Private _Name As String
    
    ''' <summary>
    ''' Osoite is stored exactly as assigned: the setter does not trim it or check its length, so
    ''' any size limit exists only in the database column.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Osoite() As String
        Get
            Return Me._Osoite
        End Get
        Set
            Me.ReportPropertyChanging("Osoite")
            Me._Osoite = StructuralObject.SetValidValue(Value, true, "Osoite")
            Me.ReportPropertyChanged("Osoite")
        End Set
    End Property
    Private _Osoite As String
    
    ''' <summary>
    ''' PostiNumero is typed String, so whatever characters are assigned, including leading zeros,
    ''' come back unchanged.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property PostiNumero() As String
        Get
            Return Me._PostiNumero
        End Get
        Set
            Me.ReportPropertyChanging("PostiNumero")
            Me._PostiNumero = StructuralObject.SetValidValue(Value, true, "PostiNumero")
            Me.ReportPropertyChanged("PostiNumero")
        End Set
    End Property
    Private _PostiNumero As String
    
    ''' <summary>
    ''' The literal passed to both notification calls must spell the property exactly as the model
    ''' does. The tracker looks the member up by this string, so a misspelling is only caught at run
    ''' time.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property PostiToimiPaikka() As String
        Get
            Return Me._PostiToimiPaikka
        End Get
        Set
            Me.ReportPropertyChanging("PostiToimiPaikka")
            Me._PostiToimiPaikka = StructuralObject.SetValidValue(Value, true, "PostiToimiPaikka")
            Me.ReportPropertyChanged("PostiToimiPaikka")
        End Set
    End Property
    Private _PostiToimiPaikka As String
    
    ''' <summary>
    ''' Despite the _ID suffix, YleHankeTyyppi_ID is a plain nullable String scalar. The class
    ''' declares no navigation property for it, so no related entity is loaded or checked from here.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property YleHankeTyyppi_ID() As String
        Get
            Return Me._YleHankeTyyppi_ID
        End Get
        Set
            Me.ReportPropertyChanging("YleHankeTyyppi_ID")
            Me._YleHankeTyyppi_ID = StructuralObject.SetValidValue(Value, true, "YleHankeTyyppi_ID")
            Me.ReportPropertyChanged("YleHankeTyyppi_ID")
        End Set
    End Property
    Private _YleHankeTyyppi_ID As String
    
    ''' <summary>
    ''' YleRakennusTyyppi_ID has the same shape: a nullable String with no relationship wiring in
    ''' this class.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property YleRakennusTyyppi_ID() As String
        Get
            Return Me._YleRakennusTyyppi_ID
        End Get
        Set
            Me.ReportPropertyChanging("YleRakennusTyyppi_ID")
            Me._YleRakennusTyyppi_ID = StructuralObject.SetValidValue(Value, true, "YleRakennusTyyppi_ID")
            Me.ReportPropertyChanged("YleRakennusTyyppi_ID")
        End Set
    End Property
    Private _YleRakennusTyyppi_ID As String
    
    ''' <summary>
    ''' CreationDate is a Nullable(Of Date). HasValue False represents a database NULL, which is
    ''' distinct from Date.MinValue, and SetValidValue returns nullable value types unchanged.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property CreationDate() As System.Nullable(Of Date)
        Get
            Return Me._CreationDate
        End Get
        Set
            ' No value is filled in automatically. The setter records whatever the caller assigns,
            ' including Nothing, and the factory does not set CreationDate.
            Me.ReportPropertyChanging("CreationDate")
            Me._CreationDate = StructuralObject.SetValidValue(Value, "CreationDate")
            Me.ReportPropertyChanged("CreationDate")
        End Set
    End Property
    Private _CreationDate As System.Nullable(Of Date)
    
    ''' <summary>
    ''' TarjousPaiva is another optional date. No ordering check ties it to CreationDate or to the
    ''' other date properties.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property TarjousPaiva() As System.Nullable(Of Date)
        Get
            Return Me._TarjousPaiva
        End Get
        Set
            Me.ReportPropertyChanging("TarjousPaiva")
            Me._TarjousPaiva = StructuralObject.SetValidValue(Value, "TarjousPaiva")
            Me.ReportPropertyChanged("TarjousPaiva")
        End Set
    End Property
    Private _TarjousPaiva As System.Nullable(Of Date)
    
    ''' <summary>
    ''' YleProjektiRyhma_ID is a nullable String scalar with no navigation property behind it. It
    ''' sits alongside YleProjektiAlaRyhma_ID, but the class never relates the two values.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property YleProjektiRyhma_ID() As String
        Get
            Return Me._YleProjektiRyhma_ID
        End Get
        Set
            Me.ReportPropertyChanging("YleProjektiRyhma_ID")
            Me._YleProjektiRyhma_ID = StructuralObject.SetValidValue(Value, true, "YleProjektiRyhma_ID")
            Me.ReportPropertyChanged("YleProjektiRyhma_ID")
        End Set
    End Property
    Private _YleProjektiRyhma_ID As String
    
    ''' <summary>
    ''' YleNimikkeisto_ID is an optional string stored and reported like the other _ID strings, with
    ''' no lookup or validation.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property YleNimikkeisto_ID() As String
        Get
            Return Me._YleNimikkeisto_ID
        End Get
        Set
            Me.ReportPropertyChanging("YleNimikkeisto_ID")
            Me._YleNimikkeisto_ID = StructuralObject.SetValidValue(Value, true, "YleNimikkeisto_ID")
            Me.ReportPropertyChanged("YleNimikkeisto_ID")
        End Set
    End Property
    Private _YleNimikkeisto_ID As String
    
    ''' <summary>
    ''' Description is an optional string. ProjectMetadata marks it with ExcludeAttribute, so it is
    ''' persisted and tracked on the server but left out of the entity RIA Services generates for
    ''' clients.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set
            Me.ReportPropertyChanging("Description")
            Me._Description = StructuralObject.SetValidValue(Value, true, "Description")
            Me.ReportPropertyChanged("Description")
        End Set
    End Property
    Private _Description As String
    
    ''' <summary>
    ''' OletusValuutta is an optional string. Nothing in this class keeps it consistent with
    ''' LaskentaValuutta, pohjakurssivaluutta or EiValuuttaKasittelya; each one is set
    ''' independently.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property OletusValuutta() As String
        Get
            Return Me._OletusValuutta
        End Get
        Set
            Me.ReportPropertyChanging("OletusValuutta")
            Me._OletusValuutta = StructuralObject.SetValidValue(Value, true, "OletusValuutta")
            Me.ReportPropertyChanged("OletusValuutta")
        End Set
    End Property
    Private _OletusValuutta As String
    
    ''' <summary>
    ''' LaskentaValuutta is an independent optional string. Changing it triggers no recalculation of
    ''' any Double property here.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property LaskentaValuutta() As String
        Get
            Return Me._LaskentaValuutta
        End Get
        Set
            Me.ReportPropertyChanging("LaskentaValuutta")
            Me._LaskentaValuutta = StructuralObject.SetValidValue(Value, true, "LaskentaValuutta")
            Me.ReportPropertyChanged("LaskentaValuutta")
        End Set
    End Property
    Private _LaskentaValuutta As String
    
    ''' <summary>
    ''' EiValuuttaKasittelya is a required Short supplied by CreateProject. The setter accepts the
    ''' whole Short range because SetValidValue does no range check on value types, so 2 or -1 are
    ''' stored just as readily as 0 or 1.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property EiValuuttaKasittelya() As Short
        Get
            Return Me._EiValuuttaKasittelya
        End Get
        Set
            Me.ReportPropertyChanging("EiValuuttaKasittelya")
            Me._EiValuuttaKasittelya = StructuralObject.SetValidValue(Value, "EiValuuttaKasittelya")
            Me.ReportPropertyChanged("EiValuuttaKasittelya")
        End Set
    End Property
    Private _EiValuuttaKasittelya As Short
    
    ''' <summary>
    ''' SalaSana is an optional string excluded from client code generation by ProjectMetadata. On
    ''' the server it behaves like every other optional string, and the setter applies no
    ''' transformation to it.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property SalaSana() As String
        Get
            Return Me._SalaSana
        End Get
        Set
            Me.ReportPropertyChanging("SalaSana")
            Me._SalaSana = StructuralObject.SetValidValue(Value, true, "SalaSana")
            Me.ReportPropertyChanged("SalaSana")
        End Set
    End Property
    Private _SalaSana As String
    
    ''' <summary>
    ''' StandardiAlakohde_ID is a Nullable(Of Integer), so Nothing and 0 are distinct states. The
    ''' value is not checked against any other entity here.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property StandardiAlakohde_ID() As System.Nullable(Of Integer)
        Get
            Return Me._StandardiAlakohde_ID
        End Get
        Set
            Me.ReportPropertyChanging("StandardiAlakohde_ID")
            Me._StandardiAlakohde_ID = StructuralObject.SetValidValue(Value, "StandardiAlakohde_ID")
            Me.ReportPropertyChanged("StandardiAlakohde_ID")
        End Set
    End Property
    Private _StandardiAlakohde_ID As System.Nullable(Of Integer)
    
    ''' <summary>
    ''' KopioiStandardiAlakohteeltaHinnat is a required Short set by the factory. It is stored
    ''' independently of StandardiAlakohde_ID, and the setter does not read that property.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property KopioiStandardiAlakohteeltaHinnat() As Short
        Get
            Return Me._KopioiStandardiAlakohteeltaHinnat
        End Get
        Set
            Me.ReportPropertyChanging("KopioiStandardiAlakohteeltaHinnat")
            Me._KopioiStandardiAlakohteeltaHinnat = StructuralObject.SetValidValue(Value, "KopioiStandardiAlakohteeltaHinnat")
            Me.ReportPropertyChanged("KopioiStandardiAlakohteeltaHinnat")
        End Set
    End Property
    Private _KopioiStandardiAlakohteeltaHinnat As Short
    
    ''' <summary>
    ''' merkki keeps its lower-case name. The model mapping and the notification strings use the
    ''' same spelling, so renaming the property alone would break the lookup by name.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property merkki() As System.Nullable(Of Short)
        Get
            Return Me._merkki
        End Get
        Set
            Me.ReportPropertyChanging("merkki")
            Me._merkki = StructuralObject.SetValidValue(Value, "merkki")
            Me.ReportPropertyChanged("merkki")
        End Set
    End Property
    Private _merkki As System.Nullable(Of Short)
    
    ''' <summary>
    ''' tunnusluku11 is the first of eight optional strings, tunnusluku11 through tunnusluku42, that
    ''' follow one pattern. Setting one of them leaves the other seven untouched.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property tunnusluku11() As String
        Get
            Return Me._tunnusluku11
        End Get
        Set
            ' As in every non-key setter, the change is reported even when the new text equals the
            ' old.
            Me.ReportPropertyChanging("tunnusluku11")
            Me._tunnusluku11 = StructuralObject.SetValidValue(Value, true, "tunnusluku11")
            Me.ReportPropertyChanged("tunnusluku11")
        End Set
    End Property
    Private _tunnusluku11 As String
    
    ''' <summary>
    ''' tunnusluku12 is an optional string stored as assigned. The name in its notification literal
    ''' matches the property exactly, lower case included.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property tunnusluku12() As String
        Get
            Return Me._tunnusluku12
        End Get
        Set
            Me.ReportPropertyChanging("tunnusluku12")
            Me._tunnusluku12 = StructuralObject.SetValidValue(Value, true, "tunnusluku12")
            Me.ReportPropertyChanged("tunnusluku12")
        End Set
    End Property
    Private _tunnusluku12 As String
    
    ''' <summary>
    ''' tunnusluku21 is independent of tunnusluku11 and tunnusluku12; the digits in the names set up
    ''' no ordering or grouping in code.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property tunnusluku21() As String
        Get
            Return Me._tunnusluku21
        End Get
        Set
            Me.ReportPropertyChanging("tunnusluku21")
            Me._tunnusluku21 = StructuralObject.SetValidValue(Value, true, "tunnusluku21")
            Me.ReportPropertyChanged("tunnusluku21")
        End Set
    End Property
    Private _tunnusluku21 As String
    
    ''' <summary>
    ''' tunnusluku22 is an optional string. Nothing is returned for it if the column was NULL.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property tunnusluku22() As String
        Get
            Return Me._tunnusluku22
        End Get
        Set
            Me.ReportPropertyChanging("tunnusluku22")
            Me._tunnusluku22 = StructuralObject.SetValidValue(Value, true, "tunnusluku22")
            Me.ReportPropertyChanged("tunnusluku22")
        End Set
    End Property
    Private _tunnusluku22 As String
    
    ''' <summary>
    ''' tunnusluku31 follows the same nullable string pattern as the rest of the group.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property tunnusluku31() As String
        Get
            Return Me._tunnusluku31
        End Get
        Set
            Me.ReportPropertyChanging("tunnusluku31")
            Me._tunnusluku31 = StructuralObject.SetValidValue(Value, true, "tunnusluku31")
            Me.ReportPropertyChanged("tunnusluku31")
        End Set
    End Property
    Private _tunnusluku31 As String
    
    ''' <summary>
    ''' tunnusluku32 is stored as given. No parsing happens even though the value is typed String.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property tunnusluku32() As String
        Get
            Return Me._tunnusluku32
        End Get
        Set
            Me.ReportPropertyChanging("tunnusluku32")
            Me._tunnusluku32 = StructuralObject.SetValidValue(Value, true, "tunnusluku32")
            Me.ReportPropertyChanged("tunnusluku32")
        End Set
    End Property
    Private _tunnusluku32 As String
    
    ''' <summary>
    ''' tunnusluku41 is an optional string that raises Changing and Changed on every assignment.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property tunnusluku41() As String
        Get
            Return Me._tunnusluku41
        End Get
        Set
            Me.ReportPropertyChanging("tunnusluku41")
            Me._tunnusluku41 = StructuralObject.SetValidValue(Value, true, "tunnusluku41")
            Me.ReportPropertyChanged("tunnusluku41")
        End Set
    End Property
    Private _tunnusluku41 As String
    
    ''' <summary>
    ''' tunnusluku42 is the last of the eight tunnusluku strings.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property tunnusluku42() As String
        Get
            Return Me._tunnusluku42
        End Get
        Set
            Me.ReportPropertyChanging("tunnusluku42")
            Me._tunnusluku42 = StructuralObject.SetValidValue(Value, true, "tunnusluku42")
            Me.ReportPropertyChanged("tunnusluku42")
        End Set
    End Property
    Private _tunnusluku42 As String
    
    ''' <summary>
    ''' sarakemalli is typed String, so no conversion or check happens on assignment; the stored
    ''' text is exactly what the caller passed.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property sarakemalli() As String
        Get
            Return Me._sarakemalli
        End Get
        Set
            Me.ReportPropertyChanging("sarakemalli")
            Me._sarakemalli = StructuralObject.SetValidValue(Value, true, "sarakemalli")
            Me.ReportPropertyChanged("sarakemalli")
        End Set
    End Property
    Private _sarakemalli As String
    
    ''' <summary>
    ''' lisasumma is a String, unlike the Double properties below, so arithmetic on it needs an
    ''' explicit parse by the caller.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property lisasumma() As String
        Get
            Return Me._lisasumma
        End Get
        Set
            Me.ReportPropertyChanging("lisasumma")
            Me._lisasumma = StructuralObject.SetValidValue(Value, true, "lisasumma")
            Me.ReportPropertyChanged("lisasumma")
        End Set
    End Property
    Private _lisasumma As String
    
    ''' <summary>
    ''' TarjousMerkki is a Nullable(Of Short), distinct from merkki, which has the same type.
    ''' Neither setter reads the other.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property TarjousMerkki() As System.Nullable(Of Short)
        Get
            Return Me._TarjousMerkki
        End Get
        Set
            Me.ReportPropertyChanging("TarjousMerkki")
            Me._TarjousMerkki = StructuralObject.SetValidValue(Value, "TarjousMerkki")
            Me.ReportPropertyChanged("TarjousMerkki")
        End Set
    End Property
    Private _TarjousMerkki As System.Nullable(Of Short)
    
    ''' <summary>
    ''' TarjousTunnusluku1 is the first of four optional strings whose names differ in casing:
    ''' TarjousTunnusluku1 and TarjousTunnusluku4 against Tarjoustunnusluku2 and Tarjoustunnusluku3.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property TarjousTunnusluku1() As String
        Get
            Return Me._TarjousTunnusluku1
        End Get
        Set
            Me.ReportPropertyChanging("TarjousTunnusluku1")
            Me._TarjousTunnusluku1 = StructuralObject.SetValidValue(Value, true, "TarjousTunnusluku1")
            Me.ReportPropertyChanged("TarjousTunnusluku1")
        End Set
    End Property
    Private _TarjousTunnusluku1 As String
    
    ''' <summary>
    ''' Visual Basic resolves Tarjoustunnusluku2 without regard to case, but the string passed to
    ''' the notifications is compared with the model, so the literal must keep this exact casing.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Tarjoustunnusluku2() As String
        Get
            Return Me._Tarjoustunnusluku2
        End Get
        Set
            Me.ReportPropertyChanging("Tarjoustunnusluku2")
            Me._Tarjoustunnusluku2 = StructuralObject.SetValidValue(Value, true, "Tarjoustunnusluku2")
            Me.ReportPropertyChanged("Tarjoustunnusluku2")
        End Set
    End Property
    Private _Tarjoustunnusluku2 As String
    
    ''' <summary>
    ''' Tarjoustunnusluku3 uses the lower-case t in both its property name and its notification
    ''' literal, and the two agree.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Tarjoustunnusluku3() As String
        Get
            Return Me._Tarjoustunnusluku3
        End Get
        Set
            Me.ReportPropertyChanging("Tarjoustunnusluku3")
            Me._Tarjoustunnusluku3 = StructuralObject.SetValidValue(Value, true, "Tarjoustunnusluku3")
            Me.ReportPropertyChanged("Tarjoustunnusluku3")
        End Set
    End Property
    Private _Tarjoustunnusluku3 As String
    
    ''' <summary>
    ''' TarjousTunnusluku4 is an optional string that is stored as assigned.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property TarjousTunnusluku4() As String
        Get
            Return Me._TarjousTunnusluku4
        End Get
        Set
            Me.ReportPropertyChanging("TarjousTunnusluku4")
            Me._TarjousTunnusluku4 = StructuralObject.SetValidValue(Value, true, "TarjousTunnusluku4")
            Me.ReportPropertyChanged("TarjousTunnusluku4")
        End Set
    End Property
    Private _TarjousTunnusluku4 As String
    
    ''' <summary>
    ''' TarjousSarakemalli is separate from sarakemalli; assigning either one does not copy the
    ''' value to the other.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property TarjousSarakemalli() As String
        Get
            Return Me._TarjousSarakemalli
        End Get
        Set
            Me.ReportPropertyChanging("TarjousSarakemalli")
            Me._TarjousSarakemalli = StructuralObject.SetValidValue(Value, true, "TarjousSarakemalli")
            Me.ReportPropertyChanged("TarjousSarakemalli")
        End Set
    End Property
    Private _TarjousSarakemalli As String
    
    ''' <summary>
    ''' TarjousLisasumma is a String, like lisasumma, with the same lack of numeric checking.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property TarjousLisasumma() As String
        Get
            Return Me._TarjousLisasumma
        End Get
        Set
            Me.ReportPropertyChanging("TarjousLisasumma")
            Me._TarjousLisasumma = StructuralObject.SetValidValue(Value, true, "TarjousLisasumma")
            Me.ReportPropertyChanged("TarjousLisasumma")
        End Set
    End Property
    Private _TarjousLisasumma As String
    
    ''' <summary>
    ''' MuutosvarausKiinteatPros is a Nullable Double. Both CreateProject and New leave it Nothing
    ''' rather than 0.0 until it is assigned, so readers must test HasValue before doing arithmetic.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property MuutosvarausKiinteatPros() As System.Nullable(Of Double)
        Get
            Return Me._MuutosvarausKiinteatPros
        End Get
        Set
            ' The value is not scaled or bounded, so whether 5 or 0.05 is stored depends entirely
            ' on the caller.
            Me.ReportPropertyChanging("MuutosvarausKiinteatPros")
            Me._MuutosvarausKiinteatPros = StructuralObject.SetValidValue(Value, "MuutosvarausKiinteatPros")
            Me.ReportPropertyChanged("MuutosvarausKiinteatPros")
        End Set
    End Property
    Private _MuutosvarausKiinteatPros As System.Nullable(Of Double)
    
    ''' <summary>
    ''' MuutosvarausEiKiinteatPros is a nullable Double kept independently of
    ''' MuutosvarausKiinteatPros; the class does not require the two to add up to anything.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property MuutosvarausEiKiinteatPros() As System.Nullable(Of Double)
        Get
            Return Me._MuutosvarausEiKiinteatPros
        End Get
        Set
            Me.ReportPropertyChanging("MuutosvarausEiKiinteatPros")
            Me._MuutosvarausEiKiinteatPros = StructuralObject.SetValidValue(Value, "MuutosvarausEiKiinteatPros")
            Me.ReportPropertyChanged("MuutosvarausEiKiinteatPros")
        End Set
    End Property
    Private _MuutosvarausEiKiinteatPros As System.Nullable(Of Double)
    
    ''' <summary>
    ''' YleiskulutPros is a nullable Double with no clamping, so values above 100 or below 0 are
    ''' stored as given.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property YleiskulutPros() As System.Nullable(Of Double)
        Get
            Return Me._YleiskulutPros
        End Get
        Set
            Me.ReportPropertyChanging("YleiskulutPros")
            Me._YleiskulutPros = StructuralObject.SetValidValue(Value, "YleiskulutPros")
            Me.ReportPropertyChanged("YleiskulutPros")
        End Set
    End Property
    Private _YleiskulutPros As System.Nullable(Of Double)
    
    ''' <summary>
    ''' MuitaEria is a Nullable Double; Nothing and 0.0 remain distinct all the way to the database.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property MuitaEria() As System.Nullable(Of Double)
        Get
            Return Me._MuitaEria
        End Get
        Set
            Me.ReportPropertyChanging("MuitaEria")
            Me._MuitaEria = StructuralObject.SetValidValue(Value, "MuitaEria")
            Me.ReportPropertyChanged("MuitaEria")
        End Set
    End Property
    Private _MuitaEria As System.Nullable(Of Double)
    
    ''' <summary>
    ''' RiskivarausPros is stored as assigned, and it is not derived from the Erittely columns that
    ''' follow.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property RiskivarausPros() As System.Nullable(Of Double)
        Get
            Return Me._RiskivarausPros
        End Get
        Set
            Me.ReportPropertyChanging("RiskivarausPros")
            Me._RiskivarausPros = StructuralObject.SetValidValue(Value, "RiskivarausPros")
            Me.ReportPropertyChanged("RiskivarausPros")
        End Set
    End Property
    Private _RiskivarausPros As System.Nullable(Of Double)
    
    ''' <summary>
    ''' Kate is an optional Double. No property here is computed from it on assignment.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Kate() As System.Nullable(Of Double)
        Get
            Return Me._Kate
        End Get
        Set
            Me.ReportPropertyChanging("Kate")
            Me._Kate = StructuralObject.SetValidValue(Value, "Kate")
            Me.ReportPropertyChanged("Kate")
        End Set
    End Property
    Private _Kate As System.Nullable(Of Double)
    
    ''' <summary>
    ''' ErikoisurakatPros is a nullable Double set only by the caller; the factory never touches it.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property ErikoisurakatPros() As System.Nullable(Of Double)
        Get
            Return Me._ErikoisurakatPros
        End Get
        Set
            Me.ReportPropertyChanging("ErikoisurakatPros")
            Me._ErikoisurakatPros = StructuralObject.SetValidValue(Value, "ErikoisurakatPros")
            Me.ReportPropertyChanged("ErikoisurakatPros")
        End Set
    End Property
    Private _ErikoisurakatPros As System.Nullable(Of Double)
    
    ''' <summary>
    ''' ErittelyRiskivarausSoskuluPros opens a run of nullable Double Erittely properties. Each one
    ''' is an independent column, and no setter sums them or checks them against RiskivarausPros.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property ErittelyRiskivarausSoskuluPros() As System.Nullable(Of Double)
        Get
            Return Me._ErittelyRiskivarausSoskuluPros
        End Get
        Set
            Me.ReportPropertyChanging("ErittelyRiskivarausSoskuluPros")
            Me._ErittelyRiskivarausSoskuluPros = StructuralObject.SetValidValue(Value, "ErittelyRiskivarausSoskuluPros")
            Me.ReportPropertyChanged("ErittelyRiskivarausSoskuluPros")
        End Set
    End Property
    Private _ErittelyRiskivarausSoskuluPros As System.Nullable(Of Double)
    
    ''' <summary>
    ''' ErittelyRiskivarausMuitaEriaPros is stored independently of ErittelyRiskivarausSoskuluPros.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property ErittelyRiskivarausMuitaEriaPros() As System.Nullable(Of Double)
        Get
            Return Me._ErittelyRiskivarausMuitaEriaPros
        End Get
        Set
            Me.ReportPropertyChanging("ErittelyRiskivarausMuitaEriaPros")
            Me._ErittelyRiskivarausMuitaEriaPros = StructuralObject.SetValidValue(Value, "ErittelyRiskivarausMuitaEriaPros")
            Me.ReportPropertyChanged("ErittelyRiskivarausMuitaEriaPros")
        End Set
    End Property
    Private _ErittelyRiskivarausMuitaEriaPros As System.Nullable(Of Double)
    
    ''' <summary>
    ''' ErittelyMuutosvarausKiinteaSoskuluPros is a nullable Double. Assigning Nothing writes NULL
    ''' on save rather than removing the column from the update.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property ErittelyMuutosvarausKiinteaSoskuluPros() As System.Nullable(Of Double)
        Get
            Return Me._ErittelyMuutosvarausKiinteaSoskuluPros
        End Get
        Set
            Me.ReportPropertyChanging("ErittelyMuutosvarausKiinteaSoskuluPros")
            Me._ErittelyMuutosvarausKiinteaSoskuluPros = StructuralObject.SetValidValue(Value, "ErittelyMuutosvarausKiinteaSoskuluPros")
            Me.ReportPropertyChanged("ErittelyMuutosvarausKiinteaSoskuluPros")
        End Set
    End Property
    Private _ErittelyMuutosvarausKiinteaSoskuluPros As System.Nullable(Of Double)
    
    ''' <summary>
    ''' ErittelyMuutosvarausKiinteaMuitaEriaPros follows the same reporting sequence as the other
    ''' Erittely properties.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property ErittelyMuutosvarausKiinteaMuitaEriaPros() As System.Nullable(Of Double)
        Get
            Return Me._ErittelyMuutosvarausKiinteaMuitaEriaPros
        End Get
        Set
            Me.ReportPropertyChanging("ErittelyMuutosvarausKiinteaMuitaEriaPros")
            Me._ErittelyMuutosvarausKiinteaMuitaEriaPros = StructuralObject.SetValidValue(Value, "ErittelyMuutosvarausKiinteaMuitaEriaPros")
            Me.ReportPropertyChanged("ErittelyMuutosvarausKiinteaMuitaEriaPros")
        End Set
    End Property
    Private _ErittelyMuutosvarausKiinteaMuitaEriaPros As System.Nullable(Of Double)
    
    ''' <summary>
    ''' ErittelyMuutosvarausEiKiinteaSoskuluPros keeps whatever precision the caller supplies; no
    ''' rounding happens here.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property ErittelyMuutosvarausEiKiinteaSoskuluPros() As System.Nullable(Of Double)
        Get
            Return Me._ErittelyMuutosvarausEiKiinteaSoskuluPros
        End Get
        Set
            Me.ReportPropertyChanging("ErittelyMuutosvarausEiKiinteaSoskuluPros")
            Me._ErittelyMuutosvarausEiKiinteaSoskuluPros = StructuralObject.SetValidValue(Value, "ErittelyMuutosvarausEiKiinteaSoskuluPros")
            Me.ReportPropertyChanged("ErittelyMuutosvarausEiKiinteaSoskuluPros")
        End Set
    End Property
    Private _ErittelyMuutosvarausEiKiinteaSoskuluPros As System.Nullable(Of Double)
    
    ''' <summary>
    ''' ErittelyMuutosvarausEiKiinteaMuitaEriaPros is an independent nullable Double.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property ErittelyMuutosvarausEiKiinteaMuitaEriaPros() As System.Nullable(Of Double)
        Get
            Return Me._ErittelyMuutosvarausEiKiinteaMuitaEriaPros
        End Get
        Set
            Me.ReportPropertyChanging("ErittelyMuutosvarausEiKiinteaMuitaEriaPros")
            Me._ErittelyMuutosvarausEiKiinteaMuitaEriaPros = StructuralObject.SetValidValue(Value, "ErittelyMuutosvarausEiKiinteaMuitaEriaPros")
            Me.ReportPropertyChanged("ErittelyMuutosvarausEiKiinteaMuitaEriaPros")
        End Set
    End Property
    Private _ErittelyMuutosvarausEiKiinteaMuitaEriaPros As System.Nullable(Of Double)
    
    ''' <summary>
    ''' ErittelyYleiskulutSoskuluPros is the first of the ErittelyYleiskulut group. No setter in the
    ''' group reads YleiskulutPros.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property ErittelyYleiskulutSoskuluPros() As System.Nullable(Of Double)
        Get
            Return Me._ErittelyYleiskulutSoskuluPros
        End Get
        Set
            Me.ReportPropertyChanging("ErittelyYleiskulutSoskuluPros")
            Me._ErittelyYleiskulutSoskuluPros = StructuralObject.SetValidValue(Value, "ErittelyYleiskulutSoskuluPros")
            Me.ReportPropertyChanged("ErittelyYleiskulutSoskuluPros")
        End Set
    End Property
    Private _ErittelyYleiskulutSoskuluPros As System.Nullable(Of Double)
    
    ''' <summary>
    ''' ErittelyYleiskulutMuitaEriaPros is stored as given.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property ErittelyYleiskulutMuitaEriaPros() As System.Nullable(Of Double)
        Get
            Return Me._ErittelyYleiskulutMuitaEriaPros
        End Get
        Set
            Me.ReportPropertyChanging("ErittelyYleiskulutMuitaEriaPros")
            Me._ErittelyYleiskulutMuitaEriaPros = StructuralObject.SetValidValue(Value, "ErittelyYleiskulutMuitaEriaPros")
            Me.ReportPropertyChanged("ErittelyYleiskulutMuitaEriaPros")
        End Set
    End Property
    Private _ErittelyYleiskulutMuitaEriaPros As System.Nullable(Of Double)
    
    ''' <summary>
    ''' ErittelyYleiskulutMuutosvarausKiinteaPros is a nullable Double, with Nothing allowed.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property ErittelyYleiskulutMuutosvarausKiinteaPros() As System.Nullable(Of Double)
        Get
            Return Me._ErittelyYleiskulutMuutosvarausKiinteaPros
        End Get
        Set
            Me.ReportPropertyChanging("ErittelyYleiskulutMuutosvarausKiinteaPros")
            Me._ErittelyYleiskulutMuutosvarausKiinteaPros = StructuralObject.SetValidValue(Value, "ErittelyYleiskulutMuutosvarausKiinteaPros")
            Me.ReportPropertyChanged("ErittelyYleiskulutMuutosvarausKiinteaPros")
        End Set
    End Property
    Private _ErittelyYleiskulutMuutosvarausKiinteaPros As System.Nullable(Of Double)
    
    ''' <summary>
    ''' ErittelyYleiskulutMuutosvarausEiKiinteaPros is set independently of its Kiintea counterpart.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property ErittelyYleiskulutMuutosvarausEiKiinteaPros() As System.Nullable(Of Double)
        Get
            Return Me._ErittelyYleiskulutMuutosvarausEiKiinteaPros
        End Get
        Set
            Me.ReportPropertyChanging("ErittelyYleiskulutMuutosvarausEiKiinteaPros")
            Me._ErittelyYleiskulutMuutosvarausEiKiinteaPros = StructuralObject.SetValidValue(Value, "ErittelyYleiskulutMuutosvarausEiKiinteaPros")
            Me.ReportPropertyChanged("ErittelyYleiskulutMuutosvarausEiKiinteaPros")
        End Set
    End Property
    Private _ErittelyYleiskulutMuutosvarausEiKiinteaPros As System.Nullable(Of Double)
    
    ''' <summary>
    ''' ErittelyYleiskulutErikoisurakatPros is the last of the capitalised Erittely names; the
    ''' lower-case erittely properties below map to separate columns.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property ErittelyYleiskulutErikoisurakatPros() As System.Nullable(Of Double)
        Get
            Return Me._ErittelyYleiskulutErikoisurakatPros
        End Get
        Set
            Me.ReportPropertyChanging("ErittelyYleiskulutErikoisurakatPros")
            Me._ErittelyYleiskulutErikoisurakatPros = StructuralObject.SetValidValue(Value, "ErittelyYleiskulutErikoisurakatPros")
            Me.ReportPropertyChanged("ErittelyYleiskulutErikoisurakatPros")
        End Set
    End Property
    Private _ErittelyYleiskulutErikoisurakatPros As System.Nullable(Of Double)
    
    ''' <summary>
    ''' Indeksi is a nullable Double, separate from TavIndeksi, TakIndeksi and LaskAjankIndeksi; no
    ''' setter copies one into another.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Indeksi() As System.Nullable(Of Double)
        Get
            Return Me._Indeksi
        End Get
        Set
            Me.ReportPropertyChanging("Indeksi")
            Me._Indeksi = StructuralObject.SetValidValue(Value, "Indeksi")
            Me.ReportPropertyChanged("Indeksi")
        End Set
    End Property
    Private _Indeksi As System.Nullable(Of Double)
    
    ''' <summary>
    ''' erittelyyleiskulutriskivarauspros is written entirely in lower case. VB would accept other
    ''' casings in code, but the notification literal must stay as written to match the model.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property erittelyyleiskulutriskivarauspros() As System.Nullable(Of Double)
        Get
            Return Me._erittelyyleiskulutriskivarauspros
        End Get
        Set
            Me.ReportPropertyChanging("erittelyyleiskulutriskivarauspros")
            Me._erittelyyleiskulutriskivarauspros = StructuralObject.SetValidValue(Value, "erittelyyleiskulutriskivarauspros")
            Me.ReportPropertyChanged("erittelyyleiskulutriskivarauspros")
        End Set
    End Property
    Private _erittelyyleiskulutriskivarauspros As System.Nullable(Of Double)
    
    ''' <summary>
    ''' erittelyKateRiskivarauspros is the first of the erittelyKate nullable Doubles, and none of
    ''' them is derived from Kate.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property erittelyKateRiskivarauspros() As System.Nullable(Of Double)
        Get
            Return Me._erittelyKateRiskivarauspros
        End Get
        Set
            Me.ReportPropertyChanging("erittelyKateRiskivarauspros")
            Me._erittelyKateRiskivarauspros = StructuralObject.SetValidValue(Value, "erittelyKateRiskivarauspros")
            Me.ReportPropertyChanged("erittelyKateRiskivarauspros")
        End Set
    End Property
    Private _erittelyKateRiskivarauspros As System.Nullable(Of Double)
    
    ''' <summary>
    ''' erittelyKateMuitaEriapros is stored as given.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property erittelyKateMuitaEriapros() As System.Nullable(Of Double)
        Get
            Return Me._erittelyKateMuitaEriapros
        End Get
        Set
            Me.ReportPropertyChanging("erittelyKateMuitaEriapros")
            Me._erittelyKateMuitaEriapros = StructuralObject.SetValidValue(Value, "erittelyKateMuitaEriapros")
            Me.ReportPropertyChanged("erittelyKateMuitaEriapros")
        End Set
    End Property
    Private _erittelyKateMuitaEriapros As System.Nullable(Of Double)
    
    ''' <summary>
    ''' erittelyKateSosKulupros is an independent column with no bounds check.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property erittelyKateSosKulupros() As System.Nullable(Of Double)
        Get
            Return Me._erittelyKateSosKulupros
        End Get
        Set
            Me.ReportPropertyChanging("erittelyKateSosKulupros")
            Me._erittelyKateSosKulupros = StructuralObject.SetValidValue(Value, "erittelyKateSosKulupros")
            Me.ReportPropertyChanged("erittelyKateSosKulupros")
        End Set
    End Property
    Private _erittelyKateSosKulupros As System.Nullable(Of Double)
    
    ''' <summary>
    ''' erittelyKateMuutosvarausKiinteapros follows the standard Changing, SetValidValue and Changed
    ''' sequence.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property erittelyKateMuutosvarausKiinteapros() As System.Nullable(Of Double)
        Get
            Return Me._erittelyKateMuutosvarausKiinteapros
        End Get
        Set
            Me.ReportPropertyChanging("erittelyKateMuutosvarausKiinteapros")
            Me._erittelyKateMuutosvarausKiinteapros = StructuralObject.SetValidValue(Value, "erittelyKateMuutosvarausKiinteapros")
            Me.ReportPropertyChanged("erittelyKateMuutosvarausKiinteapros")
        End Set
    End Property
    Private _erittelyKateMuutosvarausKiinteapros As System.Nullable(Of Double)
    
    ''' <summary>
    ''' erittelyKateMuutosvarausEiKiinteapros is an optional Double that stays Nothing unless
    ''' assigned.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property erittelyKateMuutosvarausEiKiinteapros() As System.Nullable(Of Double)
        Get
            Return Me._erittelyKateMuutosvarausEiKiinteapros
        End Get
        Set
            Me.ReportPropertyChanging("erittelyKateMuutosvarausEiKiinteapros")
            Me._erittelyKateMuutosvarausEiKiinteapros = StructuralObject.SetValidValue(Value, "erittelyKateMuutosvarausEiKiinteapros")
            Me.ReportPropertyChanged("erittelyKateMuutosvarausEiKiinteapros")
        End Set
    End Property
    Private _erittelyKateMuutosvarausEiKiinteapros As System.Nullable(Of Double)
    
    ''' <summary>
    ''' erittelyKateErikoisurakatpros is a nullable Double with nothing computed from it.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property erittelyKateErikoisurakatpros() As System.Nullable(Of Double)
        Get
            Return Me._erittelyKateErikoisurakatpros
        End Get
        Set
            Me.ReportPropertyChanging("erittelyKateErikoisurakatpros")
            Me._erittelyKateErikoisurakatpros = StructuralObject.SetValidValue(Value, "erittelyKateErikoisurakatpros")
            Me.ReportPropertyChanged("erittelyKateErikoisurakatpros")
        End Set
    End Property
    Private _erittelyKateErikoisurakatpros As System.Nullable(Of Double)
    
    ''' <summary>
    ''' erittelyKateYleiskulupros is independent of the ErittelyYleiskulut properties above.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property erittelyKateYleiskulupros() As System.Nullable(Of Double)
        Get
            Return Me._erittelyKateYleiskulupros
        End Get
        Set
            Me.ReportPropertyChanging("erittelyKateYleiskulupros")
            Me._erittelyKateYleiskulupros = StructuralObject.SetValidValue(Value, "erittelyKateYleiskulupros")
            Me.ReportPropertyChanged("erittelyKateYleiskulupros")
        End Set
    End Property
    Private _erittelyKateYleiskulupros As System.Nullable(Of Double)
    
    ''' <summary>
    ''' toteutusmuoto is an optional lower-case string property whose literal must keep that
    ''' spelling.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property toteutusmuoto() As String
        Get
            Return Me._toteutusmuoto
        End Get
        Set
            Me.ReportPropertyChanging("toteutusmuoto")
            Me._toteutusmuoto = StructuralObject.SetValidValue(Value, true, "toteutusmuoto")
            Me.ReportPropertyChanged("toteutusmuoto")
        End Set
    End Property
    Private _toteutusmuoto As String
    
    ''' <summary>
    ''' rahoitusmuoto is an optional string that is stored without validation against any list of
    ''' values.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property rahoitusmuoto() As String
        Get
            Return Me._rahoitusmuoto
        End Get
        Set
            Me.ReportPropertyChanging("rahoitusmuoto")
            Me._rahoitusmuoto = StructuralObject.SetValidValue(Value, true, "rahoitusmuoto")
            Me.ReportPropertyChanged("rahoitusmuoto")
        End Set
    End Property
    Private _rahoitusmuoto As String
    
    ''' <summary>
    ''' kalleusluokka is typed String, so numeric-looking text is kept as text.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property kalleusluokka() As String
        Get
            Return Me._kalleusluokka
        End Get
        Set
            Me.ReportPropertyChanging("kalleusluokka")
            Me._kalleusluokka = StructuralObject.SetValidValue(Value, true, "kalleusluokka")
            Me.ReportPropertyChanged("kalleusluokka")
        End Set
    End Property
    Private _kalleusluokka As String
    
    ''' <summary>
    ''' tyyppiluokka is an optional string, set independently of Tyyppi, which is a Nullable Short.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property tyyppiluokka() As String
        Get
            Return Me._tyyppiluokka
        End Get
        Set
            Me.ReportPropertyChanging("tyyppiluokka")
            Me._tyyppiluokka = StructuralObject.SetValidValue(Value, true, "tyyppiluokka")
            Me.ReportPropertyChanged("tyyppiluokka")
        End Set
    End Property
    Private _tyyppiluokka As String
    
    ''' <summary>
    ''' rakennusaika is a String, distinct from RakennusAikaKK and RakennusAikaTEHKK, which are
    ''' nullable Doubles, and from the two RakennusAika dates. No code here keeps these values in
    ''' step.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property rakennusaika() As String
        Get
            Return Me._rakennusaika
        End Get
        Set
            Me.ReportPropertyChanging("rakennusaika")
            Me._rakennusaika = StructuralObject.SetValidValue(Value, true, "rakennusaika")
            Me.ReportPropertyChanged("rakennusaika")
        End Set
    End Property
    Private _rakennusaika As String
    
    ''' <summary>
    ''' Tavoitelaskenta is a required Short from CreateProject, and the same is true of
    ''' TarjousLaskenta and Tarkkailulaskenta. Each is stored on its own, and the setters do not
    ''' enforce any combination of the three.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Tavoitelaskenta() As Short
        Get
            Return Me._Tavoitelaskenta
        End Get
        Set
            Me.ReportPropertyChanging("Tavoitelaskenta")
            Me._Tavoitelaskenta = StructuralObject.SetValidValue(Value, "Tavoitelaskenta")
            Me.ReportPropertyChanged("Tavoitelaskenta")
        End Set
    End Property
    Private _Tavoitelaskenta As Short
    
    ''' <summary>
    ''' TarjousLaskenta is a required Short; a New instance holds 0 here until it is assigned.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property TarjousLaskenta() As Short
        Get
            Return Me._TarjousLaskenta
        End Get
        Set
            Me.ReportPropertyChanging("TarjousLaskenta")
            Me._TarjousLaskenta = StructuralObject.SetValidValue(Value, "TarjousLaskenta")
            Me.ReportPropertyChanged("TarjousLaskenta")
        End Set
    End Property
    Private _TarjousLaskenta As Short
    
    ''' <summary>
    ''' Tarkkailulaskenta is a required Short that accepts any value in the Short range.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Tarkkailulaskenta() As Short
        Get
            Return Me._Tarkkailulaskenta
        End Get
        Set
            Me.ReportPropertyChanging("Tarkkailulaskenta")
            Me._Tarkkailulaskenta = StructuralObject.SetValidValue(Value, "Tarkkailulaskenta")
            Me.ReportPropertyChanged("Tarkkailulaskenta")
        End Set
    End Property
    Private _Tarkkailulaskenta As Short
    
    ''' <summary>
    ''' LitteraNimikkeisto is an optional string, unrelated in code to YleNimikkeisto_ID.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property LitteraNimikkeisto() As String
        Get
            Return Me._LitteraNimikkeisto
        End Get
        Set
            Me.ReportPropertyChanging("LitteraNimikkeisto")
            Me._LitteraNimikkeisto = StructuralObject.SetValidValue(Value, true, "LitteraNimikkeisto")
            Me.ReportPropertyChanged("LitteraNimikkeisto")
        End Set
    End Property
    Private _LitteraNimikkeisto As String
    
    ''' <summary>
    ''' Saannosto is an optional string stored as given.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Saannosto() As String
        Get
            Return Me._Saannosto
        End Get
        Set
            Me.ReportPropertyChanging("Saannosto")
            Me._Saannosto = StructuralObject.SetValidValue(Value, true, "Saannosto")
            Me.ReportPropertyChanged("Saannosto")
        End Set
    End Property
    Private _Saannosto As String
    
    ''' <summary>
    ''' OletuslitteraTunnus, OletuslitteraSelite and OletuslitteraYksikko form a trio of optional
    ''' strings. The setters do not require them to be set together, so a row can hold any subset.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property OletuslitteraTunnus() As String
        Get
            Return Me._OletuslitteraTunnus
        End Get
        Set
            Me.ReportPropertyChanging("OletuslitteraTunnus")
            Me._OletuslitteraTunnus = StructuralObject.SetValidValue(Value, true, "OletuslitteraTunnus")
            Me.ReportPropertyChanged("OletuslitteraTunnus")
        End Set
    End Property
    Private _OletuslitteraTunnus As String
    
    ''' <summary>
    ''' OletuslitteraSelite is independent of OletuslitteraTunnus.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property OletuslitteraSelite() As String
        Get
            Return Me._OletuslitteraSelite
        End Get
        Set
            Me.ReportPropertyChanging("OletuslitteraSelite")
            Me._OletuslitteraSelite = StructuralObject.SetValidValue(Value, true, "OletuslitteraSelite")
            Me.ReportPropertyChanged("OletuslitteraSelite")
        End Set
    End Property
    Private _OletuslitteraSelite As String
    
    ''' <summary>
    ''' OletuslitteraYksikko is an optional string.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property OletuslitteraYksikko() As String
        Get
            Return Me._OletuslitteraYksikko
        End Get
        Set
            Me.ReportPropertyChanging("OletuslitteraYksikko")
            Me._OletuslitteraYksikko = StructuralObject.SetValidValue(Value, true, "OletuslitteraYksikko")
            Me.ReportPropertyChanged("OletuslitteraYksikko")
        End Set
    End Property
    Private _OletuslitteraYksikko As String
    
    ''' <summary>
    ''' SosiaalikuluLitteraTunnus begins a second trio with the same shape as the Oletuslittera one,
    ''' again with no requirement that all three be set.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property SosiaalikuluLitteraTunnus() As String
        Get
            Return Me._SosiaalikuluLitteraTunnus
        End Get
        Set
            Me.ReportPropertyChanging("SosiaalikuluLitteraTunnus")
            Me._SosiaalikuluLitteraTunnus = StructuralObject.SetValidValue(Value, true, "SosiaalikuluLitteraTunnus")
            Me.ReportPropertyChanged("SosiaalikuluLitteraTunnus")
        End Set
    End Property
    Private _SosiaalikuluLitteraTunnus As String
    
    ''' <summary>
    ''' SosiaalikuluLitteraSelite is stored independently of its Tunnus.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property SosiaalikuluLitteraSelite() As String
        Get
            Return Me._SosiaalikuluLitteraSelite
        End Get
        Set
            Me.ReportPropertyChanging("SosiaalikuluLitteraSelite")
            Me._SosiaalikuluLitteraSelite = StructuralObject.SetValidValue(Value, true, "SosiaalikuluLitteraSelite")
            Me.ReportPropertyChanged("SosiaalikuluLitteraSelite")
        End Set
    End Property
    Private _SosiaalikuluLitteraSelite As String
    
    ''' <summary>
    ''' SosiaalikuluLitteraYksikko is an optional string.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property SosiaalikuluLitteraYksikko() As String
        Get
            Return Me._SosiaalikuluLitteraYksikko
        End Get
        Set
            Me.ReportPropertyChanging("SosiaalikuluLitteraYksikko")
            Me._SosiaalikuluLitteraYksikko = StructuralObject.SetValidValue(Value, true, "SosiaalikuluLitteraYksikko")
            Me.ReportPropertyChanged("SosiaalikuluLitteraYksikko")
        End Set
    End Property
    Private _SosiaalikuluLitteraYksikko As String
    
    ''' <summary>
    ''' SosiaalikulutMukanaSummissa is a required Short set by the factory. It is separate from
    ''' TakSosiaalikulutMukanaSummissa, and changing one does not change the other.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property SosiaalikulutMukanaSummissa() As Short
        Get
            Return Me._SosiaalikulutMukanaSummissa
        End Get
        Set
            Me.ReportPropertyChanging("SosiaalikulutMukanaSummissa")
            Me._SosiaalikulutMukanaSummissa = StructuralObject.SetValidValue(Value, "SosiaalikulutMukanaSummissa")
            Me.ReportPropertyChanged("SosiaalikulutMukanaSummissa")
        End Set
    End Property
    Private _SosiaalikulutMukanaSummissa As Short
    
    ''' <summary>
    ''' YleVastuuHenkilo_ID is a nullable String scalar with no navigation property behind it.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property YleVastuuHenkilo_ID() As String
        Get
            Return Me._YleVastuuHenkilo_ID
        End Get
        Set
            Me.ReportPropertyChanging("YleVastuuHenkilo_ID")
            Me._YleVastuuHenkilo_ID = StructuralObject.SetValidValue(Value, true, "YleVastuuHenkilo_ID")
            Me.ReportPropertyChanged("YleVastuuHenkilo_ID")
        End Set
    End Property
    Private _YleVastuuHenkilo_ID As String
    
    ''' <summary>
    ''' MuutosvarausHuomioidaanTarkkailussa and MuutosvarausLaskunSummiin are required Shorts that
    ''' are set independently.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property MuutosvarausHuomioidaanTarkkailussa() As Short
        Get
            Return Me._MuutosvarausHuomioidaanTarkkailussa
        End Get
        Set
            Me.ReportPropertyChanging("MuutosvarausHuomioidaanTarkkailussa")
            Me._MuutosvarausHuomioidaanTarkkailussa = StructuralObject.SetValidValue(Value, "MuutosvarausHuomioidaanTarkkailussa")
            Me.ReportPropertyChanged("MuutosvarausHuomioidaanTarkkailussa")
        End Set
    End Property
    Private _MuutosvarausHuomioidaanTarkkailussa As Short
    
    ''' <summary>
    ''' MuutosvarausLaskunSummiin accepts any Short and has no coupling to MuutosvarausLittera.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property MuutosvarausLaskunSummiin() As Short
        Get
            Return Me._MuutosvarausLaskunSummiin
        End Get
        Set
            Me.ReportPropertyChanging("MuutosvarausLaskunSummiin")
            Me._MuutosvarausLaskunSummiin = StructuralObject.SetValidValue(Value, "MuutosvarausLaskunSummiin")
            Me.ReportPropertyChanged("MuutosvarausLaskunSummiin")
        End Set
    End Property
    Private _MuutosvarausLaskunSummiin As Short
    
    ''' <summary>
    ''' MuutosvarausLittera is an optional string.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property MuutosvarausLittera() As String
        Get
            Return Me._MuutosvarausLittera
        End Get
        Set
            Me.ReportPropertyChanging("MuutosvarausLittera")
            Me._MuutosvarausLittera = StructuralObject.SetValidValue(Value, true, "MuutosvarausLittera")
            Me.ReportPropertyChanged("MuutosvarausLittera")
        End Set
    End Property
    Private _MuutosvarausLittera As String
    
    ''' <summary>
    ''' OletusLaskuKL and OletusPalkkaKL are optional strings; unlike SosiaaliKulunNayttoKL, they
    ''' accept Nothing.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property OletusLaskuKL() As String
        Get
            Return Me._OletusLaskuKL
        End Get
        Set
            Me.ReportPropertyChanging("OletusLaskuKL")
            Me._OletusLaskuKL = StructuralObject.SetValidValue(Value, true, "OletusLaskuKL")
            Me.ReportPropertyChanged("OletusLaskuKL")
        End Set
    End Property
    Private _OletusLaskuKL As String
    
    ''' <summary>
    ''' OletusPalkkaKL is stored as given.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property OletusPalkkaKL() As String
        Get
            Return Me._OletusPalkkaKL
        End Get
        Set
            Me.ReportPropertyChanging("OletusPalkkaKL")
            Me._OletusPalkkaKL = StructuralObject.SetValidValue(Value, true, "OletusPalkkaKL")
            Me.ReportPropertyChanged("OletusPalkkaKL")
        End Set
    End Property
    Private _OletusPalkkaKL As String
    
    ''' <summary>
    ''' TakSosiaalikuluLitteraTunnus begins a third Tunnus, Selite and Yksikko trio of optional
    ''' strings.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property TakSosiaalikuluLitteraTunnus() As String
        Get
            Return Me._TakSosiaalikuluLitteraTunnus
        End Get
        Set
            Me.ReportPropertyChanging("TakSosiaalikuluLitteraTunnus")
            Me._TakSosiaalikuluLitteraTunnus = StructuralObject.SetValidValue(Value, true, "TakSosiaalikuluLitteraTunnus")
            Me.ReportPropertyChanged("TakSosiaalikuluLitteraTunnus")
        End Set
    End Property
    Private _TakSosiaalikuluLitteraTunnus As String
    
    ''' <summary>
    ''' TakSosiaalikuluLitteraSelite is independent of the other two in its trio.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property TakSosiaalikuluLitteraSelite() As String
        Get
            Return Me._TakSosiaalikuluLitteraSelite
        End Get
        Set
            Me.ReportPropertyChanging("TakSosiaalikuluLitteraSelite")
            Me._TakSosiaalikuluLitteraSelite = StructuralObject.SetValidValue(Value, true, "TakSosiaalikuluLitteraSelite")
            Me.ReportPropertyChanged("TakSosiaalikuluLitteraSelite")
        End Set
    End Property
    Private _TakSosiaalikuluLitteraSelite As String
    
    ''' <summary>
    ''' TakSosiaalikuluLitteraYksikko is an optional string.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property TakSosiaalikuluLitteraYksikko() As String
        Get
            Return Me._TakSosiaalikuluLitteraYksikko
        End Get
        Set
            Me.ReportPropertyChanging("TakSosiaalikuluLitteraYksikko")
            Me._TakSosiaalikuluLitteraYksikko = StructuralObject.SetValidValue(Value, true, "TakSosiaalikuluLitteraYksikko")
            Me.ReportPropertyChanged("TakSosiaalikuluLitteraYksikko")
        End Set
    End Property
    Private _TakSosiaalikuluLitteraYksikko As String
    
    ''' <summary>
    ''' TakSosiaalikulutMukanaSummissa is a required Short from CreateProject.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property TakSosiaalikulutMukanaSummissa() As Short
        Get
            Return Me._TakSosiaalikulutMukanaSummissa
        End Get
        Set
            Me.ReportPropertyChanging("TakSosiaalikulutMukanaSummissa")
            Me._TakSosiaalikulutMukanaSummissa = StructuralObject.SetValidValue(Value, "TakSosiaalikulutMukanaSummissa")
            Me.ReportPropertyChanged("TakSosiaalikulutMukanaSummissa")
        End Set
    End Property
    Private _TakSosiaalikulutMukanaSummissa As Short
    
    ''' <summary>
    ''' RakennusAikaKK and RakennusAikaTEHKK are nullable Doubles, so fractional values such as 7.5
    ''' are kept exactly as assigned.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property RakennusAikaKK() As System.Nullable(Of Double)
        Get
            Return Me._RakennusAikaKK
        End Get
        Set
            Me.ReportPropertyChanging("RakennusAikaKK")
            Me._RakennusAikaKK = StructuralObject.SetValidValue(Value, "RakennusAikaKK")
            Me.ReportPropertyChanged("RakennusAikaKK")
        End Set
    End Property
    Private _RakennusAikaKK As System.Nullable(Of Double)
    
    ''' <summary>
    ''' RakennusAikaTEHKK is not computed from RakennusAikaKK or from the RakennusAika dates.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property RakennusAikaTEHKK() As System.Nullable(Of Double)
        Get
            Return Me._RakennusAikaTEHKK
        End Get
        Set
            Me.ReportPropertyChanging("RakennusAikaTEHKK")
            Me._RakennusAikaTEHKK = StructuralObject.SetValidValue(Value, "RakennusAikaTEHKK")
            Me.ReportPropertyChanged("RakennusAikaTEHKK")
        End Set
    End Property
    Private _RakennusAikaTEHKK As System.Nullable(Of Double)
    
    ''' <summary>
    ''' IndeksiKausi is an optional String, so it is stored as text and never parsed as a date.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property IndeksiKausi() As String
        Get
            Return Me._IndeksiKausi
        End Get
        Set
            Me.ReportPropertyChanging("IndeksiKausi")
            Me._IndeksiKausi = StructuralObject.SetValidValue(Value, true, "IndeksiKausi")
            Me.ReportPropertyChanged("IndeksiKausi")
        End Set
    End Property
    Private _IndeksiKausi As String
    
    ''' <summary>
    ''' OmaKohde is a required Short. AlvProsOmaKohde below is set separately, and the setters do
    ''' not make either one depend on the other.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property OmaKohde() As Short
        Get
            Return Me._OmaKohde
        End Get
        Set
            Me.ReportPropertyChanging("OmaKohde")
            Me._OmaKohde = StructuralObject.SetValidValue(Value, "OmaKohde")
            Me.ReportPropertyChanged("OmaKohde")
        End Set
    End Property
    Private _OmaKohde As Short
    
    ''' <summary>
    ''' AlvProsOmaKohde is a nullable Double.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property AlvProsOmaKohde() As System.Nullable(Of Double)
        Get
            Return Me._AlvProsOmaKohde
        End Get
        Set
            Me.ReportPropertyChanging("AlvProsOmaKohde")
            Me._AlvProsOmaKohde = StructuralObject.SetValidValue(Value, "AlvProsOmaKohde")
            Me.ReportPropertyChanged("AlvProsOmaKohde")
        End Set
    End Property
    Private _AlvProsOmaKohde As System.Nullable(Of Double)
    
    ''' <summary>
    ''' Tilanne is a Nullable(Of Short), so Nothing is a state of its own, distinct from 0.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Tilanne() As System.Nullable(Of Short)
        Get
            Return Me._Tilanne
        End Get
        Set
            Me.ReportPropertyChanging("Tilanne")
            Me._Tilanne = StructuralObject.SetValidValue(Value, "Tilanne")
            Me.ReportPropertyChanged("Tilanne")
        End Set
    End Property
    Private _Tilanne As System.Nullable(Of Short)
    
    ''' <summary>
    ''' AlvPros and AlvProsOmaKohde are separate columns; setting one leaves the other untouched.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property AlvPros() As System.Nullable(Of Double)
        Get
            Return Me._AlvPros
        End Get
        Set
            Me.ReportPropertyChanging("AlvPros")
            Me._AlvPros = StructuralObject.SetValidValue(Value, "AlvPros")
            Me.ReportPropertyChanged("AlvPros")
        End Set
    End Property
    Private _AlvPros As System.Nullable(Of Double)
    
    ''' <summary>
    ''' Merkitty is a Nullable Short, separate from merkki and TarjousMerkki.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Merkitty() As System.Nullable(Of Short)
        Get
            Return Me._Merkitty
        End Get
        Set
            Me.ReportPropertyChanging("Merkitty")
            Me._Merkitty = StructuralObject.SetValidValue(Value, "Merkitty")
            Me.ReportPropertyChanged("Merkitty")
        End Set
    End Property
    Private _Merkitty As System.Nullable(Of Short)
    
    ''' <summary>
    ''' ViiteHankeListIndex is a Nullable Integer, stored with no bounds check against any list.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property ViiteHankeListIndex() As System.Nullable(Of Integer)
        Get
            Return Me._ViiteHankeListIndex
        End Get
        Set
            Me.ReportPropertyChanging("ViiteHankeListIndex")
            Me._ViiteHankeListIndex = StructuralObject.SetValidValue(Value, "ViiteHankeListIndex")
            Me.ReportPropertyChanged("ViiteHankeListIndex")
        End Set
    End Property
    Private _ViiteHankeListIndex As System.Nullable(Of Integer)
    
    ''' <summary>
    ''' pohjakurssivaluutta is an optional lower-case string.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property pohjakurssivaluutta() As String
        Get
            Return Me._pohjakurssivaluutta
        End Get
        Set
            Me.ReportPropertyChanging("pohjakurssivaluutta")
            Me._pohjakurssivaluutta = StructuralObject.SetValidValue(Value, true, "pohjakurssivaluutta")
            Me.ReportPropertyChanged("pohjakurssivaluutta")
        End Set
    End Property
    Private _pohjakurssivaluutta As String
    
    ''' <summary>
    ''' apupanoshinnasto_ProjektiID is a Nullable Integer holding another project's ID as a plain
    ''' scalar. Nothing here checks that the ID exists or differs from ProjectID.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property apupanoshinnasto_ProjektiID() As System.Nullable(Of Integer)
        Get
            Return Me._apupanoshinnasto_ProjektiID
        End Get
        Set
            Me.ReportPropertyChanging("apupanoshinnasto_ProjektiID")
            Me._apupanoshinnasto_ProjektiID = StructuralObject.SetValidValue(Value, "apupanoshinnasto_ProjektiID")
            Me.ReportPropertyChanged("apupanoshinnasto_ProjektiID")
        End Set
    End Property
    Private _apupanoshinnasto_ProjektiID As System.Nullable(Of Integer)
    
    ''' <summary>
    ''' TilaluettelonOletuskieli is a Nullable Short.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property TilaluettelonOletuskieli() As System.Nullable(Of Short)
        Get
            Return Me._TilaluettelonOletuskieli
        End Get
        Set
            Me.ReportPropertyChanging("TilaluettelonOletuskieli")
            Me._TilaluettelonOletuskieli = StructuralObject.SetValidValue(Value, "TilaluettelonOletuskieli")
            Me.ReportPropertyChanged("TilaluettelonOletuskieli")
        End Set
    End Property
    Private _TilaluettelonOletuskieli As System.Nullable(Of Short)
    
    ''' <summary>
    ''' Kaltevuuskaava is an optional string stored verbatim; the setter does not evaluate its
    ''' content.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Kaltevuuskaava() As String
        Get
            Return Me._Kaltevuuskaava
        End Get
        Set
            Me.ReportPropertyChanging("Kaltevuuskaava")
            Me._Kaltevuuskaava = StructuralObject.SetValidValue(Value, true, "Kaltevuuskaava")
            Me.ReportPropertyChanged("Kaltevuuskaava")
        End Set
    End Property
    Private _Kaltevuuskaava As String
    
    ''' <summary>
    ''' KaltevuuskaavanSymboli is the first of five optional symbol strings, with no uniqueness
    ''' check among them.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property KaltevuuskaavanSymboli() As String
        Get
            Return Me._KaltevuuskaavanSymboli
        End Get
        Set
            Me.ReportPropertyChanging("KaltevuuskaavanSymboli")
            Me._KaltevuuskaavanSymboli = StructuralObject.SetValidValue(Value, true, "KaltevuuskaavanSymboli")
            Me.ReportPropertyChanged("KaltevuuskaavanSymboli")
        End Set
    End Property
    Private _KaltevuuskaavanSymboli As String
    
    ''' <summary>
    ''' PohjaAlaSymboli is an optional string.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property PohjaAlaSymboli() As String
        Get
            Return Me._PohjaAlaSymboli
        End Get
        Set
            Me.ReportPropertyChanging("PohjaAlaSymboli")
            Me._PohjaAlaSymboli = StructuralObject.SetValidValue(Value, true, "PohjaAlaSymboli")
            Me.ReportPropertyChanged("PohjaAlaSymboli")
        End Set
    End Property
    Private _PohjaAlaSymboli As String
    
    ''' <summary>
    ''' PiiriSymboli is stored as given.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property PiiriSymboli() As String
        Get
            Return Me._PiiriSymboli
        End Get
        Set
            Me.ReportPropertyChanging("PiiriSymboli")
            Me._PiiriSymboli = StructuralObject.SetValidValue(Value, true, "PiiriSymboli")
            Me.ReportPropertyChanged("PiiriSymboli")
        End Set
    End Property
    Private _PiiriSymboli As String
    
    ''' <summary>
    ''' KorkeusSymboli is an optional string.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property KorkeusSymboli() As String
        Get
            Return Me._KorkeusSymboli
        End Get
        Set
            Me.ReportPropertyChanging("KorkeusSymboli")
            Me._KorkeusSymboli = StructuralObject.SetValidValue(Value, true, "KorkeusSymboli")
            Me.ReportPropertyChanged("KorkeusSymboli")
        End Set
    End Property
    Private _KorkeusSymboli As String
    
    ''' <summary>
    ''' KaltevuusSymboli is separate from KaltevuuskaavanSymboli, and the two may hold the same
    ''' text.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property KaltevuusSymboli() As String
        Get
            Return Me._KaltevuusSymboli
        End Get
        Set
            Me.ReportPropertyChanging("KaltevuusSymboli")
            Me._KaltevuusSymboli = StructuralObject.SetValidValue(Value, true, "KaltevuusSymboli")
            Me.ReportPropertyChanged("KaltevuusSymboli")
        End Set
    End Property
    Private _KaltevuusSymboli As String
    
    ''' <summary>
    ''' Tyyppi is a Nullable Short, unrelated in code to OhjelmaTyyppi, which is a required Integer.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Tyyppi() As System.Nullable(Of Short)
        Get
            Return Me._Tyyppi
        End Get
        Set
            Me.ReportPropertyChanging("Tyyppi")
            Me._Tyyppi = StructuralObject.SetValidValue(Value, "Tyyppi")
            Me.ReportPropertyChanged("Tyyppi")
        End Set
    End Property
    Private _Tyyppi As System.Nullable(Of Short)
    
    ''' <summary>
    ''' TarjousSosiaalikuluPros is a nullable Double with no range check.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property TarjousSosiaalikuluPros() As System.Nullable(Of Double)
        Get
            Return Me._TarjousSosiaalikuluPros
        End Get
        Set
            Me.ReportPropertyChanging("TarjousSosiaalikuluPros")
            Me._TarjousSosiaalikuluPros = StructuralObject.SetValidValue(Value, "TarjousSosiaalikuluPros")
            Me.ReportPropertyChanged("TarjousSosiaalikuluPros")
        End Set
    End Property
    Private _TarjousSosiaalikuluPros As System.Nullable(Of Double)
    
    ''' <summary>
    ''' AluePros is a nullable Double, kept apart from the erittely…AluePros columns.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property AluePros() As System.Nullable(Of Double)
        Get
            Return Me._AluePros
        End Get
        Set
            Me.ReportPropertyChanging("AluePros")
            Me._AluePros = StructuralObject.SetValidValue(Value, "AluePros")
            Me.ReportPropertyChanged("AluePros")
        End Set
    End Property
    Private _AluePros As System.Nullable(Of Double)
    
    ''' <summary>
    ''' YleAlue_ID is a nullable String scalar.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property YleAlue_ID() As String
        Get
            Return Me._YleAlue_ID
        End Get
        Set
            Me.ReportPropertyChanging("YleAlue_ID")
            Me._YleAlue_ID = StructuralObject.SetValidValue(Value, true, "YleAlue_ID")
            Me.ReportPropertyChanged("YleAlue_ID")
        End Set
    End Property
    Private _YleAlue_ID As String
    
    ''' <summary>
    ''' LaskAjankIndeksi is a nullable Double, independent of the other index properties.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property LaskAjankIndeksi() As System.Nullable(Of Double)
        Get
            Return Me._LaskAjankIndeksi
        End Get
        Set
            Me.ReportPropertyChanging("LaskAjankIndeksi")
            Me._LaskAjankIndeksi = StructuralObject.SetValidValue(Value, "LaskAjankIndeksi")
            Me.ReportPropertyChanged("LaskAjankIndeksi")
        End Set
    End Property
    Private _LaskAjankIndeksi As System.Nullable(Of Double)
    
    ''' <summary>
    ''' erittelyYleiskulutAluePros, erittelyRiskivarausAluePros and erittelyKateAluePros are three
    ''' independent nullable Doubles, and none of them is derived from AluePros.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property erittelyYleiskulutAluePros() As System.Nullable(Of Double)
        Get
            Return Me._erittelyYleiskulutAluePros
        End Get
        Set
            Me.ReportPropertyChanging("erittelyYleiskulutAluePros")
            Me._erittelyYleiskulutAluePros = StructuralObject.SetValidValue(Value, "erittelyYleiskulutAluePros")
            Me.ReportPropertyChanged("erittelyYleiskulutAluePros")
        End Set
    End Property
    Private _erittelyYleiskulutAluePros As System.Nullable(Of Double)
    
    ''' <summary>
    ''' erittelyRiskivarausAluePros is stored as given.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property erittelyRiskivarausAluePros() As System.Nullable(Of Double)
        Get
            Return Me._erittelyRiskivarausAluePros
        End Get
        Set
            Me.ReportPropertyChanging("erittelyRiskivarausAluePros")
            Me._erittelyRiskivarausAluePros = StructuralObject.SetValidValue(Value, "erittelyRiskivarausAluePros")
            Me.ReportPropertyChanged("erittelyRiskivarausAluePros")
        End Set
    End Property
    Private _erittelyRiskivarausAluePros As System.Nullable(Of Double)
    
    ''' <summary>
    ''' erittelyKateAluePros is an optional Double.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property erittelyKateAluePros() As System.Nullable(Of Double)
        Get
            Return Me._erittelyKateAluePros
        End Get
        Set
            Me.ReportPropertyChanging("erittelyKateAluePros")
            Me._erittelyKateAluePros = StructuralObject.SetValidValue(Value, "erittelyKateAluePros")
            Me.ReportPropertyChanged("erittelyKateAluePros")
        End Set
    End Property
    Private _erittelyKateAluePros As System.Nullable(Of Double)
    
    ''' <summary>
    ''' erittelyYleiskulutTyomaatekniikkaPros begins three Tyomaatekniikka nullable Doubles that are
    ''' set independently.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property erittelyYleiskulutTyomaatekniikkaPros() As System.Nullable(Of Double)
        Get
            Return Me._erittelyYleiskulutTyomaatekniikkaPros
        End Get
        Set
            Me.ReportPropertyChanging("erittelyYleiskulutTyomaatekniikkaPros")
            Me._erittelyYleiskulutTyomaatekniikkaPros = StructuralObject.SetValidValue(Value, "erittelyYleiskulutTyomaatekniikkaPros")
            Me.ReportPropertyChanged("erittelyYleiskulutTyomaatekniikkaPros")
        End Set
    End Property
    Private _erittelyYleiskulutTyomaatekniikkaPros As System.Nullable(Of Double)
    
    ''' <summary>
    ''' erittelyKateTyomaatekniikkaPros is stored as given.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property erittelyKateTyomaatekniikkaPros() As System.Nullable(Of Double)
        Get
            Return Me._erittelyKateTyomaatekniikkaPros
        End Get
        Set
            Me.ReportPropertyChanging("erittelyKateTyomaatekniikkaPros")
            Me._erittelyKateTyomaatekniikkaPros = StructuralObject.SetValidValue(Value, "erittelyKateTyomaatekniikkaPros")
            Me.ReportPropertyChanged("erittelyKateTyomaatekniikkaPros")
        End Set
    End Property
    Private _erittelyKateTyomaatekniikkaPros As System.Nullable(Of Double)
    
    ''' <summary>
    ''' erittelyRiskivarausTyomaatekniikkaPros is an optional Double.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property erittelyRiskivarausTyomaatekniikkaPros() As System.Nullable(Of Double)
        Get
            Return Me._erittelyRiskivarausTyomaatekniikkaPros
        End Get
        Set
            Me.ReportPropertyChanging("erittelyRiskivarausTyomaatekniikkaPros")
            Me._erittelyRiskivarausTyomaatekniikkaPros = StructuralObject.SetValidValue(Value, "erittelyRiskivarausTyomaatekniikkaPros")
            Me.ReportPropertyChanged("erittelyRiskivarausTyomaatekniikkaPros")
        End Set
    End Property
    Private _erittelyRiskivarausTyomaatekniikkaPros As System.Nullable(Of Double)
    
    ''' <summary>
    ''' erittelyRiskivarausYleiskuluPros is separate from erittelyyleiskulutriskivarauspros; the two
    ''' names map to different columns.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property erittelyRiskivarausYleiskuluPros() As System.Nullable(Of Double)
        Get
            Return Me._erittelyRiskivarausYleiskuluPros
        End Get
        Set
            Me.ReportPropertyChanging("erittelyRiskivarausYleiskuluPros")
            Me._erittelyRiskivarausYleiskuluPros = StructuralObject.SetValidValue(Value, "erittelyRiskivarausYleiskuluPros")
            Me.ReportPropertyChanged("erittelyRiskivarausYleiskuluPros")
        End Set
    End Property
    Private _erittelyRiskivarausYleiskuluPros As System.Nullable(Of Double)
    
    ''' <summary>
    ''' UrakkaSumma is a required Double. NaN and the infinities pass the setter because
    ''' SetValidValue does not inspect floating-point values, and whether the database accepts them
    ''' is decided only at save time.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property UrakkaSumma() As Double
        Get
            Return Me._UrakkaSumma
        End Get
        Set
            Me.ReportPropertyChanging("UrakkaSumma")
            Me._UrakkaSumma = StructuralObject.SetValidValue(Value, "UrakkaSumma")
            Me.ReportPropertyChanged("UrakkaSumma")
        End Set
    End Property
    Private _UrakkaSumma As Double
    
    ''' <summary>
    ''' Insinoorinkate is a required Short from the factory.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Insinoorinkate() As Short
        Get
            Return Me._Insinoorinkate
        End Get
        Set
            Me.ReportPropertyChanging("Insinoorinkate")
            Me._Insinoorinkate = StructuralObject.SetValidValue(Value, "Insinoorinkate")
            Me.ReportPropertyChanged("Insinoorinkate")
        End Set
    End Property
    Private _Insinoorinkate As Short
    
    ''' <summary>
    ''' upsize_ts is the only Byte() property in the class, and it is declared nullable.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property upsize_ts() As Byte()
        Get
            ' This is the only getter that goes through StructuralObject.GetValidValue instead of
            ' returning the field directly.
            Return StructuralObject.GetValidValue(Me._upsize_ts)
        End Get
        Set
            Me.ReportPropertyChanging("upsize_ts")
            ' A Nothing array is accepted because isNullable is True.
            Me._upsize_ts = StructuralObject.SetValidValue(Value, true, "upsize_ts")
            Me.ReportPropertyChanged("upsize_ts")
        End Set
    End Property
    Private _upsize_ts As Byte()
    
    ''' <summary>
    ''' PerustaUudetLitterat is a required Short.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property PerustaUudetLitterat() As Short
        Get
            Return Me._PerustaUudetLitterat
        End Get
        Set
            Me.ReportPropertyChanging("PerustaUudetLitterat")
            Me._PerustaUudetLitterat = StructuralObject.SetValidValue(Value, "PerustaUudetLitterat")
            Me.ReportPropertyChanged("PerustaUudetLitterat")
        End Set
    End Property
    Private _PerustaUudetLitterat As Short
    
    ''' <summary>
    ''' SosiaaliKulunNayttoKL is a required string: Nothing throws a ConstraintException, and
    ''' CreateProject demands a value for it.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property SosiaaliKulunNayttoKL() As String
        Get
            Return Me._SosiaaliKulunNayttoKL
        End Get
        Set
            Me.ReportPropertyChanging("SosiaaliKulunNayttoKL")
            Me._SosiaaliKulunNayttoKL = StructuralObject.SetValidValue(Value, false, "SosiaaliKulunNayttoKL")
            Me.ReportPropertyChanged("SosiaaliKulunNayttoKL")
        End Set
    End Property
    Private _SosiaaliKulunNayttoKL As String
    
    ''' <summary>
    ''' Valmiusasteprosenttikaytossa is a required Short.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Valmiusasteprosenttikaytossa() As Short
        Get
            Return Me._Valmiusasteprosenttikaytossa
        End Get
        Set
            Me.ReportPropertyChanging("Valmiusasteprosenttikaytossa")
            Me._Valmiusasteprosenttikaytossa = StructuralObject.SetValidValue(Value, "Valmiusasteprosenttikaytossa")
            Me.ReportPropertyChanged("Valmiusasteprosenttikaytossa")
        End Set
    End Property
    Private _Valmiusasteprosenttikaytossa As Short
    
    ''' <summary>
    ''' KeskiTuntiAnsio is a required Double with no lower bound, so 0 or negative values are stored
    ''' as given.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property KeskiTuntiAnsio() As Double
        Get
            Return Me._KeskiTuntiAnsio
        End Get
        Set
            Me.ReportPropertyChanging("KeskiTuntiAnsio")
            Me._KeskiTuntiAnsio = StructuralObject.SetValidValue(Value, "KeskiTuntiAnsio")
            Me.ReportPropertyChanged("KeskiTuntiAnsio")
        End Set
    End Property
    Private _KeskiTuntiAnsio As Double
    
    ''' <summary>
    ''' YleProjektiAlaRyhma_ID is a nullable String scalar.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property YleProjektiAlaRyhma_ID() As String
        Get
            Return Me._YleProjektiAlaRyhma_ID
        End Get
        Set
            Me.ReportPropertyChanging("YleProjektiAlaRyhma_ID")
            Me._YleProjektiAlaRyhma_ID = StructuralObject.SetValidValue(Value, true, "YleProjektiAlaRyhma_ID")
            Me.ReportPropertyChanged("YleProjektiAlaRyhma_ID")
        End Set
    End Property
    Private _YleProjektiAlaRyhma_ID As String
    
    ''' <summary>
    ''' TarkistaLitteratProjektilta and SiirrettyTavoitteeseen are required Shorts set by the
    ''' factory.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property TarkistaLitteratProjektilta() As Short
        Get
            Return Me._TarkistaLitteratProjektilta
        End Get
        Set
            Me.ReportPropertyChanging("TarkistaLitteratProjektilta")
            Me._TarkistaLitteratProjektilta = StructuralObject.SetValidValue(Value, "TarkistaLitteratProjektilta")
            Me.ReportPropertyChanged("TarkistaLitteratProjektilta")
        End Set
    End Property
    Private _TarkistaLitteratProjektilta As Short
    
    ''' <summary>
    ''' SiirrettyTavoitteeseen is stored as given.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property SiirrettyTavoitteeseen() As Short
        Get
            Return Me._SiirrettyTavoitteeseen
        End Get
        Set
            Me.ReportPropertyChanging("SiirrettyTavoitteeseen")
            Me._SiirrettyTavoitteeseen = StructuralObject.SetValidValue(Value, "SiirrettyTavoitteeseen")
            Me.ReportPropertyChanged("SiirrettyTavoitteeseen")
        End Set
    End Property
    Private _SiirrettyTavoitteeseen As Short
    
    ''' <summary>
    ''' ArchiCAD is a required Short; the setter stores the number and nothing else.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property ArchiCAD() As Short
        Get
            Return Me._ArchiCAD
        End Get
        Set
            Me.ReportPropertyChanging("ArchiCAD")
            Me._ArchiCAD = StructuralObject.SetValidValue(Value, "ArchiCAD")
            Me.ReportPropertyChanged("ArchiCAD")
        End Set
    End Property
    Private _ArchiCAD As Short
    
    ''' <summary>
    ''' TavIndeksi and TakIndeksi are nullable Doubles that are independent of each other and of
    ''' Indeksi.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property TavIndeksi() As System.Nullable(Of Double)
        Get
            Return Me._TavIndeksi
        End Get
        Set
            Me.ReportPropertyChanging("TavIndeksi")
            Me._TavIndeksi = StructuralObject.SetValidValue(Value, "TavIndeksi")
            Me.ReportPropertyChanged("TavIndeksi")
        End Set
    End Property
    Private _TavIndeksi As System.Nullable(Of Double)
    
    ''' <summary>
    ''' TakIndeksi is an optional Double.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property TakIndeksi() As System.Nullable(Of Double)
        Get
            Return Me._TakIndeksi
        End Get
        Set
            Me.ReportPropertyChanging("TakIndeksi")
            Me._TakIndeksi = StructuralObject.SetValidValue(Value, "TakIndeksi")
            Me.ReportPropertyChanged("TakIndeksi")
        End Set
    End Property
    Private _TakIndeksi As System.Nullable(Of Double)
    
    ''' <summary>
    ''' RakennusAikaAlkaa and RakennusAikaPaattyy are nullable dates. Nothing checks that the start
    ''' precedes the end, and RakennusAikaKK is not recomputed from them.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property RakennusAikaAlkaa() As System.Nullable(Of Date)
        Get
            Return Me._RakennusAikaAlkaa
        End Get
        Set
            Me.ReportPropertyChanging("RakennusAikaAlkaa")
            Me._RakennusAikaAlkaa = StructuralObject.SetValidValue(Value, "RakennusAikaAlkaa")
            Me.ReportPropertyChanged("RakennusAikaAlkaa")
        End Set
    End Property
    Private _RakennusAikaAlkaa As System.Nullable(Of Date)
    
    ''' <summary>
    ''' RakennusAikaPaattyy is stored as given.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property RakennusAikaPaattyy() As System.Nullable(Of Date)
        Get
            Return Me._RakennusAikaPaattyy
        End Get
        Set
            Me.ReportPropertyChanging("RakennusAikaPaattyy")
            Me._RakennusAikaPaattyy = StructuralObject.SetValidValue(Value, "RakennusAikaPaattyy")
            Me.ReportPropertyChanged("RakennusAikaPaattyy")
        End Set
    End Property
    Private _RakennusAikaPaattyy As System.Nullable(Of Date)
    
    ''' <summary>
    ''' Vaihe is an optional string.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Vaihe() As String
        Get
            Return Me._Vaihe
        End Get
        Set
            Me.ReportPropertyChanging("Vaihe")
            Me._Vaihe = StructuralObject.SetValidValue(Value, true, "Vaihe")
            Me.ReportPropertyChanged("Vaihe")
        End Set
    End Property
    Private _Vaihe As String
    
    ''' <summary>
    ''' ROL_SuhdanneKorjaus, ROL_TyomaaKatePros and ROL_RKIndeksiKorjaus are required Doubles from
    ''' CreateProject. A New instance holds 0.0 in each until it is assigned.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property ROL_SuhdanneKorjaus() As Double
        Get
            Return Me._ROL_SuhdanneKorjaus
        End Get
        Set
            Me.ReportPropertyChanging("ROL_SuhdanneKorjaus")
            Me._ROL_SuhdanneKorjaus = StructuralObject.SetValidValue(Value, "ROL_SuhdanneKorjaus")
            Me.ReportPropertyChanged("ROL_SuhdanneKorjaus")
        End Set
    End Property
    Private _ROL_SuhdanneKorjaus As Double
    
    ''' <summary>
    ''' ROL_TyomaaKatePros is stored unscaled.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property ROL_TyomaaKatePros() As Double
        Get
            Return Me._ROL_TyomaaKatePros
        End Get
        Set
            Me.ReportPropertyChanging("ROL_TyomaaKatePros")
            Me._ROL_TyomaaKatePros = StructuralObject.SetValidValue(Value, "ROL_TyomaaKatePros")
            Me.ReportPropertyChanged("ROL_TyomaaKatePros")
        End Set
    End Property
    Private _ROL_TyomaaKatePros As Double
    
    ''' <summary>
    ''' ROL_RKIndeksiKorjaus is independent of the other two ROL values.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property ROL_RKIndeksiKorjaus() As Double
        Get
            Return Me._ROL_RKIndeksiKorjaus
        End Get
        Set
            Me.ReportPropertyChanging("ROL_RKIndeksiKorjaus")
            Me._ROL_RKIndeksiKorjaus = StructuralObject.SetValidValue(Value, "ROL_RKIndeksiKorjaus")
            Me.ReportPropertyChanged("ROL_RKIndeksiKorjaus")
        End Set
    End Property
    Private _ROL_RKIndeksiKorjaus As Double
    
    ''' <summary>
    ''' NaytaPanoskerroin and TilaKytkennatPaivitetty are required Shorts.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property NaytaPanoskerroin() As Short
        Get
            Return Me._NaytaPanoskerroin
        End Get
        Set
            Me.ReportPropertyChanging("NaytaPanoskerroin")
            Me._NaytaPanoskerroin = StructuralObject.SetValidValue(Value, "NaytaPanoskerroin")
            Me.ReportPropertyChanged("NaytaPanoskerroin")
        End Set
    End Property
    Private _NaytaPanoskerroin As Short
    
    ''' <summary>
    ''' TilaKytkennatPaivitetty is stored as given; the setter does not update any other property.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property TilaKytkennatPaivitetty() As Short
        Get
            Return Me._TilaKytkennatPaivitetty
        End Get
        Set
            Me.ReportPropertyChanging("TilaKytkennatPaivitetty")
            Me._TilaKytkennatPaivitetty = StructuralObject.SetValidValue(Value, "TilaKytkennatPaivitetty")
            Me.ReportPropertyChanged("TilaKytkennatPaivitetty")
        End Set
    End Property
    Private _TilaKytkennatPaivitetty As Short
    
    ''' <summary>
    ''' OhjelmaTyyppi is a required Integer with the full Int32 range.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property OhjelmaTyyppi() As Integer
        Get
            Return Me._OhjelmaTyyppi
        End Get
        Set
            Me.ReportPropertyChanging("OhjelmaTyyppi")
            Me._OhjelmaTyyppi = StructuralObject.SetValidValue(Value, "OhjelmaTyyppi")
            Me.ReportPropertyChanged("OhjelmaTyyppi")
        End Set
    End Property
    Private _OhjelmaTyyppi As Integer
    
    ''' <summary>
    ''' KayttoLiittymaAsetus is a required Integer set by the factory.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property KayttoLiittymaAsetus() As Integer
        Get
            Return Me._KayttoLiittymaAsetus
        End Get
        Set
            Me.ReportPropertyChanging("KayttoLiittymaAsetus")
            Me._KayttoLiittymaAsetus = StructuralObject.SetValidValue(Value, "KayttoLiittymaAsetus")
            Me.ReportPropertyChanged("KayttoLiittymaAsetus")
        End Set
    End Property
    Private _KayttoLiittymaAsetus As Integer
    
    ''' <summary>
    ''' TilaLTStandardiProjekti_ID is a Nullable Integer holding a project ID as a scalar, with no
    ''' relationship declared for it here.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property TilaLTStandardiProjekti_ID() As System.Nullable(Of Integer)
        Get
            Return Me._TilaLTStandardiProjekti_ID
        End Get
        Set
            Me.ReportPropertyChanging("TilaLTStandardiProjekti_ID")
            Me._TilaLTStandardiProjekti_ID = StructuralObject.SetValidValue(Value, "TilaLTStandardiProjekti_ID")
            Me.ReportPropertyChanged("TilaLTStandardiProjekti_ID")
        End Set
    End Property
    Private _TilaLTStandardiProjekti_ID As System.Nullable(Of Integer)
    
    ''' <summary>
    ''' ShiftHours is a required Double with no check that it is positive.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property ShiftHours() As Double
        Get
            Return Me._ShiftHours
        End Get
        Set
            Me.ReportPropertyChanging("ShiftHours")
            Me._ShiftHours = StructuralObject.SetValidValue(Value, "ShiftHours")
            Me.ReportPropertyChanged("ShiftHours")
        End Set
    End Property
    Private _ShiftHours As Double
    
    ''' <summary>
    ''' XmlIgnore and SoapIgnore keep the collection out of XML and SOAP output, while DataMember
    ''' keeps it in data contract serialization. EdmRelationshipNavigationPropertyAttribute ties it
    ''' to the Calculation end of the TCMModel.ProjectCalculation relationship.
    ''' </summary>
    <XmlIgnoreAttribute(),  _
     SoapIgnoreAttribute(),  _
     DataMemberAttribute(),  _
     EdmRelationshipNavigationPropertyAttribute("TCMModel", "ProjectCalculation", "Calculation")>  _
    Public Property Calculations() As EntityCollection(Of Calculation)
        Get
            ' No field backs this property. Each read asks the RelationshipManager for the related
            ' collection, identified by the relationship name and target role, which must match
            ' the model strings exactly.
            Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of Calculation)("TCMModel.ProjectCalculation", "Calculation")
        End Get
        Set
            ' A Nothing assignment is ignored, so the getter keeps returning the manager's
            ' collection. The setter exists so a deserializer can hand over a collection.
            If (Not (value) Is Nothing) Then
                ' InitializeRelatedCollection attaches the supplied collection to this entity's
                ' relationship under the same relationship and role names that the getter uses.
                CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of Calculation)("TCMModel.ProjectCalculation", "Calculation", value)
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' RIA Services reads the attributes on the fields of this class and applies them to the
    ''' Project members with the same names. The class is never instantiated, which is why the
    ''' code-analysis warning about uninstantiated classes is suppressed.
    ''' </summary>
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1812:AvoidUninstantiatedInternalClasses")>  _
    Friend NotInheritable Class ProjectMetadata
        
        'Metadata classes are not meant to be instantiated.
        Private Sub New()
            ' The private constructor means no code outside the class can create an instance; the
            ' class is used only through reflection over its members.
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Fields carry attributes only by name match. ProjectID, ProjectNumber, Version and Name
        ''' have no attributes, so they change nothing about the client entity.
        ''' </summary>
        Public ProjectID As Integer
        
        Public ProjectNumber As String
        
        Public Version As String
        
        Public Name As String
        
        ''' <summary>
        ''' ExcludeAttribute drops Description from the client-side entity and from what the domain
        ''' service sends. Server code still reads and writes it through Project.
        ''' </summary>
        <ExcludeAttribute()>  _
        Public Description As String
        
        ''' <summary>
        ''' SalaSana is excluded in the same way, so clients never receive it and cannot set it
        ''' through the generated entity.
        ''' </summary>
        <ExcludeAttribute()>  _
        Public SalaSana As String
    End Class
    
End Class
