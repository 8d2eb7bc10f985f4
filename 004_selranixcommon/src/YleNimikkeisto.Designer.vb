Imports System.Data.EntityClient
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization



<EdmEntityTypeAttribute(NamespaceName:="TCMModel", Name:="YleNimikkeisto"),  _
 SerializableAttribute(),  _
 DataContractAttribute(IsReference:=true)>  _
Public Class YleNimikkeisto
    Inherits EntityObject
    
    #Region "Factory Method"
    
    '''<summary>
    '''Create a new YleNimikkeisto object.
    '''</summary>
    '''<param name="id">Initial value of the ID property.</param>
    '''<param name="muutosvarausHuomioidaanTarkkailussa">Initial value of the MuutosvarausHuomioidaanTarkkailussa property.</param>
    '''<param name="muutosvarausLaskunSummiin">Initial value of the MuutosvarausLaskunSummiin property.</param>
    '''<param name="perustaUudetLitterat">Initial value of the PerustaUudetLitterat property.</param>
    '''<param name="litteraJarjestelmaNumero">Initial value of the LitteraJarjestelmaNumero property.</param>
    '''<param name="sosiaaliKulunNayttoKL">Initial value of the SosiaaliKulunNayttoKL property.</param>
    '''<param name="sosiaaliKuluLitteraTunnus">Initial value of the SosiaaliKuluLitteraTunnus property.</param>
    '''<param name="keskiTuntiAnsio">Initial value of the KeskiTuntiAnsio property.</param>
    '''<param name="tyyppi">Initial value of the Tyyppi property.</param>
    '''<param name="kayttoLiittymaAsetus">Initial value of the KayttoLiittymaAsetus property.</param>
    Public Shared Function CreateYleNimikkeisto(ByVal id As Global.System.String, ByVal muutosvarausHuomioidaanTarkkailussa As Global.System.Int16, ByVal muutosvarausLaskunSummiin As Global.System.Int16, ByVal perustaUudetLitterat As Global.System.Int16, ByVal litteraJarjestelmaNumero As Global.System.String, ByVal sosiaaliKulunNayttoKL As Global.System.String, ByVal sosiaaliKuluLitteraTunnus As Global.System.String, ByVal keskiTuntiAnsio As Global.System.Double, ByVal tyyppi As Global.System.Int16, ByVal kayttoLiittymaAsetus As Global.System.Int32) As YleNimikkeisto
        Dim yleNimikkeisto As YleNimikkeisto = New YleNimikkeisto()
        yleNimikkeisto.ID = id
        yleNimikkeisto.MuutosvarausHuomioidaanTarkkailussa = muutosvarausHuomioidaanTarkkailussa
        yleNimikkeisto.MuutosvarausLaskunSummiin = muutosvarausLaskunSummiin
        yleNimikkeisto.PerustaUudetLitterat = perustaUudetLitterat
        yleNimikkeisto.LitteraJarjestelmaNumero = litteraJarjestelmaNumero
        yleNimikkeisto.SosiaaliKulunNayttoKL = sosiaaliKulunNayttoKL
        yleNimikkeisto.SosiaaliKuluLitteraTunnus = sosiaaliKuluLitteraTunnus
        yleNimikkeisto.KeskiTuntiAnsio = keskiTuntiAnsio
        yleNimikkeisto.Tyyppi = tyyppi
        yleNimikkeisto.KayttoLiittymaAsetus = kayttoLiittymaAsetus
        Return yleNimikkeisto
    End Function
    
    #End Region
    
    #Region "Primitive Properties"
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property ID() As Global.System.String
        Get
            Return Me._ID
        End Get
        Set
            If (Me._ID <> value) Then
                Me.ReportPropertyChanging("ID")
                Me._ID = StructuralObject.SetValidValue(value, false, "ID")
                Me.ReportPropertyChanged("ID")
            End If
        End Set
    End Property
    Private _ID As Global.System.String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property StandardiEhdokas_Alakohde_ID() As Global.System.Nullable(Of Global.System.Int32)
        Get
            Return Me._StandardiEhdokas_Alakohde_ID
        End Get
        Set
            Me.ReportPropertyChanging("StandardiEhdokas_Alakohde_ID")
            Me._StandardiEhdokas_Alakohde_ID = StructuralObject.SetValidValue(value, "StandardiEhdokas_Alakohde_ID")
            Me.ReportPropertyChanged("StandardiEhdokas_Alakohde_ID")
        End Set
    End Property
    Private _StandardiEhdokas_Alakohde_ID As Global.System.Nullable(Of Global.System.Int32)
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property MuutosvarausHuomioidaanTarkkailussa() As Global.System.Int16
        Get
            Return Me._MuutosvarausHuomioidaanTarkkailussa
        End Get
        Set
            Me.ReportPropertyChanging("MuutosvarausHuomioidaanTarkkailussa")
            Me._MuutosvarausHuomioidaanTarkkailussa = StructuralObject.SetValidValue(value, "MuutosvarausHuomioidaanTarkkailussa")
            Me.ReportPropertyChanged("MuutosvarausHuomioidaanTarkkailussa")
        End Set
    End Property
    Private _MuutosvarausHuomioidaanTarkkailussa As Global.System.Int16
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property MuutosvarausLaskunSummiin() As Global.System.Int16
        Get
            Return Me._MuutosvarausLaskunSummiin
        End Get
        Set
            Me.ReportPropertyChanging("MuutosvarausLaskunSummiin")
            Me._MuutosvarausLaskunSummiin = StructuralObject.SetValidValue(value, "MuutosvarausLaskunSummiin")
            Me.ReportPropertyChanged("MuutosvarausLaskunSummiin")
        End Set
    End Property
    Private _MuutosvarausLaskunSummiin As Global.System.Int16
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property MuutosvarausLittera() As Global.System.String
        Get
            Return Me._MuutosvarausLittera
        End Get
        Set
            Me.ReportPropertyChanging("MuutosvarausLittera")
            Me._MuutosvarausLittera = StructuralObject.SetValidValue(value, true, "MuutosvarausLittera")
            Me.ReportPropertyChanged("MuutosvarausLittera")
        End Set
    End Property
    Private _MuutosvarausLittera As Global.System.String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property OletusLaskuKL() As Global.System.String
        Get
            Return Me._OletusLaskuKL
        End Get
        Set
            Me.ReportPropertyChanging("OletusLaskuKL")
            Me._OletusLaskuKL = StructuralObject.SetValidValue(value, true, "OletusLaskuKL")
            Me.ReportPropertyChanged("OletusLaskuKL")
        End Set
    End Property
    Private _OletusLaskuKL As Global.System.String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property OletusPalkkaKL() As Global.System.String
        Get
            Return Me._OletusPalkkaKL
        End Get
        Set
            Me.ReportPropertyChanging("OletusPalkkaKL")
            Me._OletusPalkkaKL = StructuralObject.SetValidValue(value, true, "OletusPalkkaKL")
            Me.ReportPropertyChanged("OletusPalkkaKL")
        End Set
    End Property
    Private _OletusPalkkaKL As Global.System.String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property upsize_ts() As Global.System.Byte()
        Get
            Return StructuralObject.GetValidValue(Me._upsize_ts)
        End Get
        Set
            Me.ReportPropertyChanging("upsize_ts")
            Me._upsize_ts = StructuralObject.SetValidValue(value, true, "upsize_ts")
            Me.ReportPropertyChanged("upsize_ts")
        End Set
    End Property
    Private _upsize_ts As Global.System.Byte()
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property PerustaUudetLitterat() As Global.System.Int16
        Get
            Return Me._PerustaUudetLitterat
        End Get
        Set
            Me.ReportPropertyChanging("PerustaUudetLitterat")
            Me._PerustaUudetLitterat = StructuralObject.SetValidValue(value, "PerustaUudetLitterat")
            Me.ReportPropertyChanged("PerustaUudetLitterat")
        End Set
    End Property
    Private _PerustaUudetLitterat As Global.System.Int16
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property LitteraJarjestelmaNumero() As Global.System.String
        Get
            Return Me._LitteraJarjestelmaNumero
        End Get
        Set
            Me.ReportPropertyChanging("LitteraJarjestelmaNumero")
            Me._LitteraJarjestelmaNumero = StructuralObject.SetValidValue(value, false, "LitteraJarjestelmaNumero")
            Me.ReportPropertyChanged("LitteraJarjestelmaNumero")
        End Set
    End Property
    Private _LitteraJarjestelmaNumero As Global.System.String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property SosiaaliKulunNayttoKL() As Global.System.String
        Get
            Return Me._SosiaaliKulunNayttoKL
        End Get
        Set
            Me.ReportPropertyChanging("SosiaaliKulunNayttoKL")
            Me._SosiaaliKulunNayttoKL = StructuralObject.SetValidValue(value, false, "SosiaaliKulunNayttoKL")
            Me.ReportPropertyChanged("SosiaaliKulunNayttoKL")
        End Set
    End Property
    Private _SosiaaliKulunNayttoKL As Global.System.String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property SosiaaliKuluLitteraTunnus() As Global.System.String
        Get
            Return Me._SosiaaliKuluLitteraTunnus
        End Get
        Set
            Me.ReportPropertyChanging("SosiaaliKuluLitteraTunnus")
            Me._SosiaaliKuluLitteraTunnus = StructuralObject.SetValidValue(value, false, "SosiaaliKuluLitteraTunnus")
            Me.ReportPropertyChanged("SosiaaliKuluLitteraTunnus")
        End Set
    End Property
    Private _SosiaaliKuluLitteraTunnus As Global.System.String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property KeskiTuntiAnsio() As Global.System.Double
        Get
            Return Me._KeskiTuntiAnsio
        End Get
        Set
            Me.ReportPropertyChanging("KeskiTuntiAnsio")
            Me._KeskiTuntiAnsio = StructuralObject.SetValidValue(value, "KeskiTuntiAnsio")
            Me.ReportPropertyChanged("KeskiTuntiAnsio")
        End Set
    End Property
    Private _KeskiTuntiAnsio As Global.System.Double
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Tyyppi() As Global.System.Int16
        Get
            Return Me._Tyyppi
        End Get
        Set
            Me.ReportPropertyChanging("Tyyppi")
            Me._Tyyppi = StructuralObject.SetValidValue(value, "Tyyppi")
            Me.ReportPropertyChanged("Tyyppi")
        End Set
    End Property
    Private _Tyyppi As Global.System.Int16
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property KayttoLiittymaAsetus() As Global.System.Int32
        Get
            Return Me._KayttoLiittymaAsetus
        End Get
        Set
            Me.ReportPropertyChanging("KayttoLiittymaAsetus")
            Me._KayttoLiittymaAsetus = StructuralObject.SetValidValue(value, "KayttoLiittymaAsetus")
            Me.ReportPropertyChanged("KayttoLiittymaAsetus")
        End Set
    End Property
    Private _KayttoLiittymaAsetus As Global.System.Int32
    
    #End Region
    
End Class
