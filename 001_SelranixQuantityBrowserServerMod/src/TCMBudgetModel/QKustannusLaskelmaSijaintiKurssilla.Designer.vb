Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization

Namespace TCMBudgetModel
    <Serializable(), _
     EdmEntityType(NamespaceName:="TCMBudgetModel", Name:="QKustannusLaskelmaSijaintiKurssilla"), _
     DataContract(IsReference:=True)> _
    Public Class QKustannusLaskelmaSijaintiKurssilla
        Inherits EntityObject
        #Region "Factory Method"
        
        '''<summary>
        '''Create a new QKustannusLaskelmaSijaintiKurssilla object.
        '''</summary>
        '''<param name="projektiID">Initial value of ProjektiID.</param>
        '''<param name="projektitunnus">Initial value of Projektitunnus.</param>
        '''<param name="versio">Initial value of Versio.</param>
        '''<param name="alakohdeID">Initial value of AlakohdeID.</param>
        '''<param name="mRID">Initial value of MRID.</param>
        '''<param name="mROsaKoodi">Initial value of MROsaKoodi.</param>
        '''<param name="alakohdeTunnus">Initial value of AlakohdeTunnus.</param>
        Public Shared Function CreateQKustannusLaskelmaSijaintiKurssilla(projektiID As Integer, projektitunnus As String, versio As String, alakohdeID As Integer, mRID As Integer, mROsaKoodi As String, alakohdeTunnus As String) As QKustannusLaskelmaSijaintiKurssilla
            Dim qKustannusLaskelmaSijaintiKurssilla As New QKustannusLaskelmaSijaintiKurssilla()
            qKustannusLaskelmaSijaintiKurssilla.ProjektiID = projektiID
            qKustannusLaskelmaSijaintiKurssilla.Projektitunnus = projektitunnus
            qKustannusLaskelmaSijaintiKurssilla.Versio = versio
            qKustannusLaskelmaSijaintiKurssilla.AlakohdeID = alakohdeID
            qKustannusLaskelmaSijaintiKurssilla.MRID = mRID
            qKustannusLaskelmaSijaintiKurssilla.MROsaKoodi = mROsaKoodi
            qKustannusLaskelmaSijaintiKurssilla.AlakohdeTunnus = alakohdeTunnus
            Return qKustannusLaskelmaSijaintiKurssilla
        End Function
        #End Region
        #Region "Primitive Properties"
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property ValuuttaKurssiKerroin() As Nullable(Of Double)
            Get
                Return Me._ValuuttaKurssiKerroin
            End Get
            Set
                Me.OnValuuttaKurssiKerroinChanging(value)
                Me.ReportPropertyChanging("ValuuttaKurssiKerroin")
                Me._ValuuttaKurssiKerroin = StructuralObject.SetValidValue(value, "ValuuttaKurssiKerroin")
                Me.ReportPropertyChanged("ValuuttaKurssiKerroin")
                Me.OnValuuttaKurssiKerroinChanged
            End Set
        End Property
        Private _ValuuttaKurssiKerroin As Nullable(Of Double)
        Partial Private Sub OnValuuttaKurssiKerroinChanging(value As Nullable(Of Double))
        End Sub
        Partial Private Sub OnValuuttaKurssiKerroinChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=true, IsNullable:=false), _
         DataMember()> _
        Public Property ProjektiID() As Integer
            Get
                Return Me._ProjektiID
            End Get
            Set
                If (Me._ProjektiID <> value) Then
                    Me.OnProjektiIDChanging(value)
                    Me.ReportPropertyChanging("ProjektiID")
                    Me._ProjektiID = StructuralObject.SetValidValue(value, "ProjektiID")
                    Me.ReportPropertyChanged("ProjektiID")
                    Me.OnProjektiIDChanged
                End If
            End Set
        End Property
        Private _ProjektiID As Integer
        Partial Private Sub OnProjektiIDChanging(value As Integer)
        End Sub
        Partial Private Sub OnProjektiIDChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property LaskentaValuuttaJakaja() As Nullable(Of Double)
            Get
                Return Me._LaskentaValuuttaJakaja
            End Get
            Set
                Me.OnLaskentaValuuttaJakajaChanging(value)
                Me.ReportPropertyChanging("LaskentaValuuttaJakaja")
                Me._LaskentaValuuttaJakaja = StructuralObject.SetValidValue(value, "LaskentaValuuttaJakaja")
                Me.ReportPropertyChanged("LaskentaValuuttaJakaja")
                Me.OnLaskentaValuuttaJakajaChanged
            End Set
        End Property
        Private _LaskentaValuuttaJakaja As Nullable(Of Double)
        Partial Private Sub OnLaskentaValuuttaJakajaChanging(value As Nullable(Of Double))
        End Sub
        Partial Private Sub OnLaskentaValuuttaJakajaChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property ProjektiPohjaKurssiValuutta() As String
            Get
                Return Me._ProjektiPohjaKurssiValuutta
            End Get
            Set
                Me.OnProjektiPohjaKurssiValuuttaChanging(value)
                Me.ReportPropertyChanging("ProjektiPohjaKurssiValuutta")
                Me._ProjektiPohjaKurssiValuutta = StructuralObject.SetValidValue(value, true, "ProjektiPohjaKurssiValuutta")
                Me.ReportPropertyChanged("ProjektiPohjaKurssiValuutta")
                Me.OnProjektiPohjaKurssiValuuttaChanged
            End Set
        End Property
        Private _ProjektiPohjaKurssiValuutta As String
        Partial Private Sub OnProjektiPohjaKurssiValuuttaChanging(value As String)
        End Sub
        Partial Private Sub OnProjektiPohjaKurssiValuuttaChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property ProjektinLaskentaValuutta() As String
            Get
                Return Me._ProjektinLaskentaValuutta
            End Get
            Set
                Me.OnProjektinLaskentaValuuttaChanging(value)
                Me.ReportPropertyChanging("ProjektinLaskentaValuutta")
                Me._ProjektinLaskentaValuutta = StructuralObject.SetValidValue(value, true, "ProjektinLaskentaValuutta")
                Me.ReportPropertyChanged("ProjektinLaskentaValuutta")
                Me.OnProjektinLaskentaValuuttaChanged
            End Set
        End Property
        Private _ProjektinLaskentaValuutta As String
        Partial Private Sub OnProjektinLaskentaValuuttaChanging(value As String)
        End Sub
        Partial Private Sub OnProjektinLaskentaValuuttaChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=true, IsNullable:=false), _
         DataMember()> _
        Public Property Projektitunnus() As String
            Get
                Return Me._Projektitunnus
            End Get
            Set
                If (Me._Projektitunnus <> value) Then
                    Me.OnProjektitunnusChanging(value)
                    Me.ReportPropertyChanging("Projektitunnus")
                    Me._Projektitunnus = StructuralObject.SetValidValue(value, false, "Projektitunnus")
                    Me.ReportPropertyChanged("Projektitunnus")
                    Me.OnProjektitunnusChanged
                End If
            End Set
        End Property
        Private _Projektitunnus As String
        Partial Private Sub OnProjektitunnusChanging(value As String)
        End Sub
        Partial Private Sub OnProjektitunnusChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property Nimi() As String
            Get
                Return Me._Nimi
            End Get
            Set
                Me.OnNimiChanging(value)
                Me.ReportPropertyChanging("Nimi")
                Me._Nimi = StructuralObject.SetValidValue(value, true, "Nimi")
                Me.ReportPropertyChanged("Nimi")
                Me.OnNimiChanged
            End Set
        End Property
        Private _Nimi As String
        Partial Private Sub OnNimiChanging(value As String)
        End Sub
        Partial Private Sub OnNimiChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=true, IsNullable:=false), _
         DataMember()> _
        Public Property Versio() As String
            Get
                Return Me._Versio
            End Get
            Set
                If (Me._Versio <> value) Then
                    Me.OnVersioChanging(value)
                    Me.ReportPropertyChanging("Versio")
                    Me._Versio = StructuralObject.SetValidValue(value, false, "Versio")
                    Me.ReportPropertyChanged("Versio")
                    Me.OnVersioChanged
                End If
            End Set
        End Property
        Private _Versio As String
        Partial Private Sub OnVersioChanging(value As String)
        End Sub
        Partial Private Sub OnVersioChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property Indeksi() As Nullable(Of Double)
            Get
                Return Me._Indeksi
            End Get
            Set
                Me.OnIndeksiChanging(value)
                Me.ReportPropertyChanging("Indeksi")
                Me._Indeksi = StructuralObject.SetValidValue(value, "Indeksi")
                Me.ReportPropertyChanged("Indeksi")
                Me.OnIndeksiChanged
            End Set
        End Property
        Private _Indeksi As Nullable(Of Double)
        Partial Private Sub OnIndeksiChanging(value As Nullable(Of Double))
        End Sub
        Partial Private Sub OnIndeksiChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property YleNimikkeisto_ID() As String
            Get
                Return Me._YleNimikkeisto_ID
            End Get
            Set
                Me.OnYleNimikkeisto_IDChanging(value)
                Me.ReportPropertyChanging("YleNimikkeisto_ID")
                Me._YleNimikkeisto_ID = StructuralObject.SetValidValue(value, true, "YleNimikkeisto_ID")
                Me.ReportPropertyChanged("YleNimikkeisto_ID")
                Me.OnYleNimikkeisto_IDChanged
            End Set
        End Property
        Private _YleNimikkeisto_ID As String
        Partial Private Sub OnYleNimikkeisto_IDChanging(value As String)
        End Sub
        Partial Private Sub OnYleNimikkeisto_IDChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=true, IsNullable:=false), _
         DataMember()> _
        Public Property AlakohdeID() As Integer
            Get
                Return Me._AlakohdeID
            End Get
            Set
                If (Me._AlakohdeID <> value) Then
                    Me.OnAlakohdeIDChanging(value)
                    Me.ReportPropertyChanging("AlakohdeID")
                    Me._AlakohdeID = StructuralObject.SetValidValue(value, "AlakohdeID")
                    Me.ReportPropertyChanged("AlakohdeID")
                    Me.OnAlakohdeIDChanged
                End If
            End Set
        End Property
        Private _AlakohdeID As Integer
        Partial Private Sub OnAlakohdeIDChanging(value As Integer)
        End Sub
        Partial Private Sub OnAlakohdeIDChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=true, IsNullable:=false), _
         DataMember()> _
        Public Property MRID() As Integer
            Get
                Return Me._MRID
            End Get
            Set
                If (Me._MRID <> value) Then
                    Me.OnMRIDChanging(value)
                    Me.ReportPropertyChanging("MRID")
                    Me._MRID = StructuralObject.SetValidValue(value, "MRID")
                    Me.ReportPropertyChanged("MRID")
                    Me.OnMRIDChanged
                End If
            End Set
        End Property
        Private _MRID As Integer
        Partial Private Sub OnMRIDChanging(value As Integer)
        End Sub
        Partial Private Sub OnMRIDChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRKoodi() As String
            Get
                Return Me._MRKoodi
            End Get
            Set
                Me.OnMRKoodiChanging(value)
                Me.ReportPropertyChanging("MRKoodi")
                Me._MRKoodi = StructuralObject.SetValidValue(value, true, "MRKoodi")
                Me.ReportPropertyChanged("MRKoodi")
                Me.OnMRKoodiChanged
            End Set
        End Property
        Private _MRKoodi As String
        Partial Private Sub OnMRKoodiChanging(value As String)
        End Sub
        Partial Private Sub OnMRKoodiChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRSelite() As String
            Get
                Return Me._MRSelite
            End Get
            Set
                Me.OnMRSeliteChanging(value)
                Me.ReportPropertyChanging("MRSelite")
                Me._MRSelite = StructuralObject.SetValidValue(value, true, "MRSelite")
                Me.ReportPropertyChanged("MRSelite")
                Me.OnMRSeliteChanged
            End Set
        End Property
        Private _MRSelite As String
        Partial Private Sub OnMRSeliteChanging(value As String)
        End Sub
        Partial Private Sub OnMRSeliteChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRYksikko() As String
            Get
                Return Me._MRYksikko
            End Get
            Set
                Me.OnMRYksikkoChanging(value)
                Me.ReportPropertyChanging("MRYksikko")
                Me._MRYksikko = StructuralObject.SetValidValue(value, true, "MRYksikko")
                Me.ReportPropertyChanged("MRYksikko")
                Me.OnMRYksikkoChanged
            End Set
        End Property
        Private _MRYksikko As String
        Partial Private Sub OnMRYksikkoChanging(value As String)
        End Sub
        Partial Private Sub OnMRYksikkoChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=true, IsNullable:=false), _
         DataMember()> _
        Public Property MROsaKoodi() As String
            Get
                Return Me._MROsaKoodi
            End Get
            Set
                If (Me._MROsaKoodi <> value) Then
                    Me.OnMROsaKoodiChanging(value)
                    Me.ReportPropertyChanging("MROsaKoodi")
                    Me._MROsaKoodi = StructuralObject.SetValidValue(value, false, "MROsaKoodi")
                    Me.ReportPropertyChanged("MROsaKoodi")
                    Me.OnMROsaKoodiChanged
                End If
            End Set
        End Property
        Private _MROsaKoodi As String
        Partial Private Sub OnMROsaKoodiChanging(value As String)
        End Sub
        Partial Private Sub OnMROsaKoodiChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPanoksetID() As Nullable(Of Integer)
            Get
                Return Me._MRPanoksetID
            End Get
            Set
                Me.OnMRPanoksetIDChanging(value)
                Me.ReportPropertyChanging("MRPanoksetID")
                Me._MRPanoksetID = StructuralObject.SetValidValue(value, "MRPanoksetID")
                Me.ReportPropertyChanged("MRPanoksetID")
                Me.OnMRPanoksetIDChanged
            End Set
        End Property
        Private _MRPanoksetID As Nullable(Of Integer)
        Partial Private Sub OnMRPanoksetIDChanging(value As Nullable(Of Integer))
        End Sub
        Partial Private Sub OnMRPanoksetIDChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRSMaara() As Nullable(Of Double)
            Get
                Return Me._MRSMaara
            End Get
            Set
                Me.OnMRSMaaraChanging(value)
                Me.ReportPropertyChanging("MRSMaara")
                Me._MRSMaara = StructuralObject.SetValidValue(value, "MRSMaara")
                Me.ReportPropertyChanged("MRSMaara")
                Me.OnMRSMaaraChanged
            End Set
        End Property
        Private _MRSMaara As Nullable(Of Double)
        Partial Private Sub OnMRSMaaraChanging(value As Nullable(Of Double))
        End Sub
        Partial Private Sub OnMRSMaaraChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRSSijainti_Tunnus() As String
            Get
                Return Me._MRSSijainti_Tunnus
            End Get
            Set
                Me.OnMRSSijainti_TunnusChanging(value)
                Me.ReportPropertyChanging("MRSSijainti_Tunnus")
                Me._MRSSijainti_Tunnus = StructuralObject.SetValidValue(value, true, "MRSSijainti_Tunnus")
                Me.ReportPropertyChanged("MRSSijainti_Tunnus")
                Me.OnMRSSijainti_TunnusChanged
            End Set
        End Property
        Private _MRSSijainti_Tunnus As String
        Partial Private Sub OnMRSSijainti_TunnusChanging(value As String)
        End Sub
        Partial Private Sub OnMRSSijainti_TunnusChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRTyyppi() As Nullable(Of Short)
            Get
                Return Me._MRTyyppi
            End Get
            Set
                Me.OnMRTyyppiChanging(value)
                Me.ReportPropertyChanging("MRTyyppi")
                Me._MRTyyppi = StructuralObject.SetValidValue(value, "MRTyyppi")
                Me.ReportPropertyChanged("MRTyyppi")
                Me.OnMRTyyppiChanged
            End Set
        End Property
        Private _MRTyyppi As Nullable(Of Short)
        Partial Private Sub OnMRTyyppiChanging(value As Nullable(Of Short))
        End Sub
        Partial Private Sub OnMRTyyppiChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPKiintea() As String
            Get
                Return Me._MRPKiintea
            End Get
            Set
                Me.OnMRPKiinteaChanging(value)
                Me.ReportPropertyChanging("MRPKiintea")
                Me._MRPKiintea = StructuralObject.SetValidValue(value, true, "MRPKiintea")
                Me.ReportPropertyChanged("MRPKiintea")
                Me.OnMRPKiinteaChanged
            End Set
        End Property
        Private _MRPKiintea As String
        Partial Private Sub OnMRPKiinteaChanging(value As String)
        End Sub
        Partial Private Sub OnMRPKiinteaChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPKustannusLaji_Tunnus() As String
            Get
                Return Me._MRPKustannusLaji_Tunnus
            End Get
            Set
                Me.OnMRPKustannusLaji_TunnusChanging(value)
                Me.ReportPropertyChanging("MRPKustannusLaji_Tunnus")
                Me._MRPKustannusLaji_Tunnus = StructuralObject.SetValidValue(value, true, "MRPKustannusLaji_Tunnus")
                Me.ReportPropertyChanged("MRPKustannusLaji_Tunnus")
                Me.OnMRPKustannusLaji_TunnusChanged
            End Set
        End Property
        Private _MRPKustannusLaji_Tunnus As String
        Partial Private Sub OnMRPKustannusLaji_TunnusChanging(value As String)
        End Sub
        Partial Private Sub OnMRPKustannusLaji_TunnusChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRMerkitty() As Nullable(Of Short)
            Get
                Return Me._MRMerkitty
            End Get
            Set
                Me.OnMRMerkittyChanging(value)
                Me.ReportPropertyChanging("MRMerkitty")
                Me._MRMerkitty = StructuralObject.SetValidValue(value, "MRMerkitty")
                Me.ReportPropertyChanged("MRMerkitty")
                Me.OnMRMerkittyChanged
            End Set
        End Property
        Private _MRMerkitty As Nullable(Of Short)
        Partial Private Sub OnMRMerkittyChanging(value As Nullable(Of Short))
        End Sub
        Partial Private Sub OnMRMerkittyChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRMuistiLappuTunnus() As Nullable(Of Short)
            Get
                Return Me._MRMuistiLappuTunnus
            End Get
            Set
                Me.OnMRMuistiLappuTunnusChanging(value)
                Me.ReportPropertyChanging("MRMuistiLappuTunnus")
                Me._MRMuistiLappuTunnus = StructuralObject.SetValidValue(value, "MRMuistiLappuTunnus")
                Me.ReportPropertyChanged("MRMuistiLappuTunnus")
                Me.OnMRMuistiLappuTunnusChanged
            End Set
        End Property
        Private _MRMuistiLappuTunnus As Nullable(Of Short)
        Partial Private Sub OnMRMuistiLappuTunnusChanging(value As Nullable(Of Short))
        End Sub
        Partial Private Sub OnMRMuistiLappuTunnusChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRErittelyTunnukset() As String
            Get
                Return Me._MRErittelyTunnukset
            End Get
            Set
                Me.OnMRErittelyTunnuksetChanging(value)
                Me.ReportPropertyChanging("MRErittelyTunnukset")
                Me._MRErittelyTunnukset = StructuralObject.SetValidValue(value, true, "MRErittelyTunnukset")
                Me.ReportPropertyChanged("MRErittelyTunnukset")
                Me.OnMRErittelyTunnuksetChanged
            End Set
        End Property
        Private _MRErittelyTunnukset As String
        Partial Private Sub OnMRErittelyTunnuksetChanging(value As String)
        End Sub
        Partial Private Sub OnMRErittelyTunnuksetChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRAikaleima() As Nullable(Of Date)
            Get
                Return Me._MRAikaleima
            End Get
            Set
                Me.OnMRAikaleimaChanging(value)
                Me.ReportPropertyChanging("MRAikaleima")
                Me._MRAikaleima = StructuralObject.SetValidValue(value, "MRAikaleima")
                Me.ReportPropertyChanged("MRAikaleima")
                Me.OnMRAikaleimaChanged
            End Set
        End Property
        Private _MRAikaleima As Nullable(Of Date)
        Partial Private Sub OnMRAikaleimaChanging(value As Nullable(Of Date))
        End Sub
        Partial Private Sub OnMRAikaleimaChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=true, IsNullable:=false), _
         DataMember()> _
        Public Property AlakohdeTunnus() As String
            Get
                Return Me._AlakohdeTunnus
            End Get
            Set
                If (Me._AlakohdeTunnus <> value) Then
                    Me.OnAlakohdeTunnusChanging(value)
                    Me.ReportPropertyChanging("AlakohdeTunnus")
                    Me._AlakohdeTunnus = StructuralObject.SetValidValue(value, false, "AlakohdeTunnus")
                    Me.ReportPropertyChanged("AlakohdeTunnus")
                    Me.OnAlakohdeTunnusChanged
                End If
            End Set
        End Property
        Private _AlakohdeTunnus As String
        Partial Private Sub OnAlakohdeTunnusChanging(value As String)
        End Sub
        Partial Private Sub OnAlakohdeTunnusChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPRowCode() As String
            Get
                Return Me._MRPRowCode
            End Get
            Set
                Me.OnMRPRowCodeChanging(value)
                Me.ReportPropertyChanging("MRPRowCode")
                Me._MRPRowCode = StructuralObject.SetValidValue(value, true, "MRPRowCode")
                Me.ReportPropertyChanged("MRPRowCode")
                Me.OnMRPRowCodeChanged
            End Set
        End Property
        Private _MRPRowCode As String
        Partial Private Sub OnMRPRowCodeChanging(value As String)
        End Sub
        Partial Private Sub OnMRPRowCodeChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPNimi() As String
            Get
                Return Me._MRPNimi
            End Get
            Set
                Me.OnMRPNimiChanging(value)
                Me.ReportPropertyChanging("MRPNimi")
                Me._MRPNimi = StructuralObject.SetValidValue(value, true, "MRPNimi")
                Me.ReportPropertyChanged("MRPNimi")
                Me.OnMRPNimiChanged
            End Set
        End Property
        Private _MRPNimi As String
        Partial Private Sub OnMRPNimiChanging(value As String)
        End Sub
        Partial Private Sub OnMRPNimiChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPNimi2() As String
            Get
                Return Me._MRPNimi2
            End Get
            Set
                Me.OnMRPNimi2Changing(value)
                Me.ReportPropertyChanging("MRPNimi2")
                Me._MRPNimi2 = StructuralObject.SetValidValue(value, true, "MRPNimi2")
                Me.ReportPropertyChanged("MRPNimi2")
                Me.OnMRPNimi2Changed
            End Set
        End Property
        Private _MRPNimi2 As String
        Partial Private Sub OnMRPNimi2Changing(value As String)
        End Sub
        Partial Private Sub OnMRPNimi2Changed
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPMenekki() As Nullable(Of Double)
            Get
                Return Me._MRPMenekki
            End Get
            Set
                Me.OnMRPMenekkiChanging(value)
                Me.ReportPropertyChanging("MRPMenekki")
                Me._MRPMenekki = StructuralObject.SetValidValue(value, "MRPMenekki")
                Me.ReportPropertyChanged("MRPMenekki")
                Me.OnMRPMenekkiChanged
            End Set
        End Property
        Private _MRPMenekki As Nullable(Of Double)
        Partial Private Sub OnMRPMenekkiChanging(value As Nullable(Of Double))
        End Sub
        Partial Private Sub OnMRPMenekkiChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPHukkapros() As Nullable(Of Double)
            Get
                Return Me._MRPHukkapros
            End Get
            Set
                Me.OnMRPHukkaprosChanging(value)
                Me.ReportPropertyChanging("MRPHukkapros")
                Me._MRPHukkapros = StructuralObject.SetValidValue(value, "MRPHukkapros")
                Me.ReportPropertyChanged("MRPHukkapros")
                Me.OnMRPHukkaprosChanged
            End Set
        End Property
        Private _MRPHukkapros As Nullable(Of Double)
        Partial Private Sub OnMRPHukkaprosChanging(value As Nullable(Of Double))
        End Sub
        Partial Private Sub OnMRPHukkaprosChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPMyyntiYksikko() As String
            Get
                Return Me._MRPMyyntiYksikko
            End Get
            Set
                Me.OnMRPMyyntiYksikkoChanging(value)
                Me.ReportPropertyChanging("MRPMyyntiYksikko")
                Me._MRPMyyntiYksikko = StructuralObject.SetValidValue(value, true, "MRPMyyntiYksikko")
                Me.ReportPropertyChanged("MRPMyyntiYksikko")
                Me.OnMRPMyyntiYksikkoChanged
            End Set
        End Property
        Private _MRPMyyntiYksikko As String
        Partial Private Sub OnMRPMyyntiYksikkoChanging(value As String)
        End Sub
        Partial Private Sub OnMRPMyyntiYksikkoChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPValuuttaTunnus() As String
            Get
                Return Me._MRPValuuttaTunnus
            End Get
            Set
                Me.OnMRPValuuttaTunnusChanging(value)
                Me.ReportPropertyChanging("MRPValuuttaTunnus")
                Me._MRPValuuttaTunnus = StructuralObject.SetValidValue(value, true, "MRPValuuttaTunnus")
                Me.ReportPropertyChanged("MRPValuuttaTunnus")
                Me.OnMRPValuuttaTunnusChanged
            End Set
        End Property
        Private _MRPValuuttaTunnus As String
        Partial Private Sub OnMRPValuuttaTunnusChanging(value As String)
        End Sub
        Partial Private Sub OnMRPValuuttaTunnusChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPHinta() As Nullable(Of Double)
            Get
                Return Me._MRPHinta
            End Get
            Set
                Me.OnMRPHintaChanging(value)
                Me.ReportPropertyChanging("MRPHinta")
                Me._MRPHinta = StructuralObject.SetValidValue(value, "MRPHinta")
                Me.ReportPropertyChanged("MRPHinta")
                Me.OnMRPHintaChanged
            End Set
        End Property
        Private _MRPHinta As Nullable(Of Double)
        Partial Private Sub OnMRPHintaChanging(value As Nullable(Of Double))
        End Sub
        Partial Private Sub OnMRPHintaChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPJarjestysNro() As String
            Get
                Return Me._MRPJarjestysNro
            End Get
            Set
                Me.OnMRPJarjestysNroChanging(value)
                Me.ReportPropertyChanging("MRPJarjestysNro")
                Me._MRPJarjestysNro = StructuralObject.SetValidValue(value, true, "MRPJarjestysNro")
                Me.ReportPropertyChanged("MRPJarjestysNro")
                Me.OnMRPJarjestysNroChanged
            End Set
        End Property
        Private _MRPJarjestysNro As String
        Partial Private Sub OnMRPJarjestysNroChanging(value As String)
        End Sub
        Partial Private Sub OnMRPJarjestysNroChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPYlePanosAlaRyhma_Tunnus() As String
            Get
                Return Me._MRPYlePanosAlaRyhma_Tunnus
            End Get
            Set
                Me.OnMRPYlePanosAlaRyhma_TunnusChanging(value)
                Me.ReportPropertyChanging("MRPYlePanosAlaRyhma_Tunnus")
                Me._MRPYlePanosAlaRyhma_Tunnus = StructuralObject.SetValidValue(value, true, "MRPYlePanosAlaRyhma_Tunnus")
                Me.ReportPropertyChanged("MRPYlePanosAlaRyhma_Tunnus")
                Me.OnMRPYlePanosAlaRyhma_TunnusChanged
            End Set
        End Property
        Private _MRPYlePanosAlaRyhma_Tunnus As String
        Partial Private Sub OnMRPYlePanosAlaRyhma_TunnusChanging(value As String)
        End Sub
        Partial Private Sub OnMRPYlePanosAlaRyhma_TunnusChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPAlePros() As Nullable(Of Double)
            Get
                Return Me._MRPAlePros
            End Get
            Set
                Me.OnMRPAleProsChanging(value)
                Me.ReportPropertyChanging("MRPAlePros")
                Me._MRPAlePros = StructuralObject.SetValidValue(value, "MRPAlePros")
                Me.ReportPropertyChanged("MRPAlePros")
                Me.OnMRPAleProsChanged
            End Set
        End Property
        Private _MRPAlePros As Nullable(Of Double)
        Partial Private Sub OnMRPAleProsChanging(value As Nullable(Of Double))
        End Sub
        Partial Private Sub OnMRPAleProsChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPHinnoiteltuPanoksilla() As Nullable(Of Short)
            Get
                Return Me._MRPHinnoiteltuPanoksilla
            End Get
            Set
                Me.OnMRPHinnoiteltuPanoksillaChanging(value)
                Me.ReportPropertyChanging("MRPHinnoiteltuPanoksilla")
                Me._MRPHinnoiteltuPanoksilla = StructuralObject.SetValidValue(value, "MRPHinnoiteltuPanoksilla")
                Me.ReportPropertyChanged("MRPHinnoiteltuPanoksilla")
                Me.OnMRPHinnoiteltuPanoksillaChanged
            End Set
        End Property
        Private _MRPHinnoiteltuPanoksilla As Nullable(Of Short)
        Partial Private Sub OnMRPHinnoiteltuPanoksillaChanging(value As Nullable(Of Short))
        End Sub
        Partial Private Sub OnMRPHinnoiteltuPanoksillaChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRMuistio() As String
            Get
                Return Me._MRMuistio
            End Get
            Set
                Me.OnMRMuistioChanging(value)
                Me.ReportPropertyChanging("MRMuistio")
                Me._MRMuistio = StructuralObject.SetValidValue(value, true, "MRMuistio")
                Me.ReportPropertyChanged("MRMuistio")
                Me.OnMRMuistioChanged
            End Set
        End Property
        Private _MRMuistio As String
        Partial Private Sub OnMRMuistioChanging(value As String)
        End Sub
        Partial Private Sub OnMRMuistioChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPAlvPros() As Nullable(Of Double)
            Get
                Return Me._MRPAlvPros
            End Get
            Set
                Me.OnMRPAlvProsChanging(value)
                Me.ReportPropertyChanging("MRPAlvPros")
                Me._MRPAlvPros = StructuralObject.SetValidValue(value, "MRPAlvPros")
                Me.ReportPropertyChanged("MRPAlvPros")
                Me.OnMRPAlvProsChanged
            End Set
        End Property
        Private _MRPAlvPros As Nullable(Of Double)
        Partial Private Sub OnMRPAlvProsChanging(value As Nullable(Of Double))
        End Sub
        Partial Private Sub OnMRPAlvProsChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPIndeksi() As Nullable(Of Double)
            Get
                Return Me._MRPIndeksi
            End Get
            Set
                Me.OnMRPIndeksiChanging(value)
                Me.ReportPropertyChanging("MRPIndeksi")
                Me._MRPIndeksi = StructuralObject.SetValidValue(value, "MRPIndeksi")
                Me.ReportPropertyChanged("MRPIndeksi")
                Me.OnMRPIndeksiChanged
            End Set
        End Property
        Private _MRPIndeksi As Nullable(Of Double)
        Partial Private Sub OnMRPIndeksiChanging(value As Nullable(Of Double))
        End Sub
        Partial Private Sub OnMRPIndeksiChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPYlePanosHinnasto_YID() As Nullable(Of Integer)
            Get
                Return Me._MRPYlePanosHinnasto_YID
            End Get
            Set
                Me.OnMRPYlePanosHinnasto_YIDChanging(value)
                Me.ReportPropertyChanging("MRPYlePanosHinnasto_YID")
                Me._MRPYlePanosHinnasto_YID = StructuralObject.SetValidValue(value, "MRPYlePanosHinnasto_YID")
                Me.ReportPropertyChanged("MRPYlePanosHinnasto_YID")
                Me.OnMRPYlePanosHinnasto_YIDChanged
            End Set
        End Property
        Private _MRPYlePanosHinnasto_YID As Nullable(Of Integer)
        Partial Private Sub OnMRPYlePanosHinnasto_YIDChanging(value As Nullable(Of Integer))
        End Sub
        Partial Private Sub OnMRPYlePanosHinnasto_YIDChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPHintaLukittu() As Nullable(Of Short)
            Get
                Return Me._MRPHintaLukittu
            End Get
            Set
                Me.OnMRPHintaLukittuChanging(value)
                Me.ReportPropertyChanging("MRPHintaLukittu")
                Me._MRPHintaLukittu = StructuralObject.SetValidValue(value, "MRPHintaLukittu")
                Me.ReportPropertyChanged("MRPHintaLukittu")
                Me.OnMRPHintaLukittuChanged
            End Set
        End Property
        Private _MRPHintaLukittu As Nullable(Of Short)
        Partial Private Sub OnMRPHintaLukittuChanging(value As Nullable(Of Short))
        End Sub
        Partial Private Sub OnMRPHintaLukittuChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPRyhma() As String
            Get
                Return Me._MRPRyhma
            End Get
            Set
                Me.OnMRPRyhmaChanging(value)
                Me.ReportPropertyChanging("MRPRyhma")
                Me._MRPRyhma = StructuralObject.SetValidValue(value, true, "MRPRyhma")
                Me.ReportPropertyChanged("MRPRyhma")
                Me.OnMRPRyhmaChanged
            End Set
        End Property
        Private _MRPRyhma As String
        Partial Private Sub OnMRPRyhmaChanging(value As String)
        End Sub
        Partial Private Sub OnMRPRyhmaChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPKerroin() As Nullable(Of Double)
            Get
                Return Me._MRPKerroin
            End Get
            Set
                Me.OnMRPKerroinChanging(value)
                Me.ReportPropertyChanging("MRPKerroin")
                Me._MRPKerroin = StructuralObject.SetValidValue(value, "MRPKerroin")
                Me.ReportPropertyChanged("MRPKerroin")
                Me.OnMRPKerroinChanged
            End Set
        End Property
        Private _MRPKerroin As Nullable(Of Double)
        Partial Private Sub OnMRPKerroinChanging(value As Nullable(Of Double))
        End Sub
        Partial Private Sub OnMRPKerroinChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPYlePanosAlennusRyhma_ID() As String
            Get
                Return Me._MRPYlePanosAlennusRyhma_ID
            End Get
            Set
                Me.OnMRPYlePanosAlennusRyhma_IDChanging(value)
                Me.ReportPropertyChanging("MRPYlePanosAlennusRyhma_ID")
                Me._MRPYlePanosAlennusRyhma_ID = StructuralObject.SetValidValue(value, true, "MRPYlePanosAlennusRyhma_ID")
                Me.ReportPropertyChanged("MRPYlePanosAlennusRyhma_ID")
                Me.OnMRPYlePanosAlennusRyhma_IDChanged
            End Set
        End Property
        Private _MRPYlePanosAlennusRyhma_ID As String
        Partial Private Sub OnMRPYlePanosAlennusRyhma_IDChanging(value As String)
        End Sub
        Partial Private Sub OnMRPYlePanosAlennusRyhma_IDChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPSopimus() As String
            Get
                Return Me._MRPSopimus
            End Get
            Set
                Me.OnMRPSopimusChanging(value)
                Me.ReportPropertyChanging("MRPSopimus")
                Me._MRPSopimus = StructuralObject.SetValidValue(value, true, "MRPSopimus")
                Me.ReportPropertyChanged("MRPSopimus")
                Me.OnMRPSopimusChanged
            End Set
        End Property
        Private _MRPSopimus As String
        Partial Private Sub OnMRPSopimusChanging(value As String)
        End Sub
        Partial Private Sub OnMRPSopimusChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPVoimassa() As Nullable(Of Date)
            Get
                Return Me._MRPVoimassa
            End Get
            Set
                Me.OnMRPVoimassaChanging(value)
                Me.ReportPropertyChanging("MRPVoimassa")
                Me._MRPVoimassa = StructuralObject.SetValidValue(value, "MRPVoimassa")
                Me.ReportPropertyChanged("MRPVoimassa")
                Me.OnMRPVoimassaChanged
            End Set
        End Property
        Private _MRPVoimassa As Nullable(Of Date)
        Partial Private Sub OnMRPVoimassaChanging(value As Nullable(Of Date))
        End Sub
        Partial Private Sub OnMRPVoimassaChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPMuutosPvm() As Nullable(Of Date)
            Get
                Return Me._MRPMuutosPvm
            End Get
            Set
                Me.OnMRPMuutosPvmChanging(value)
                Me.ReportPropertyChanging("MRPMuutosPvm")
                Me._MRPMuutosPvm = StructuralObject.SetValidValue(value, "MRPMuutosPvm")
                Me.ReportPropertyChanged("MRPMuutosPvm")
                Me.OnMRPMuutosPvmChanged
            End Set
        End Property
        Private _MRPMuutosPvm As Nullable(Of Date)
        Partial Private Sub OnMRPMuutosPvmChanging(value As Nullable(Of Date))
        End Sub
        Partial Private Sub OnMRPMuutosPvmChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPEANKoodi() As String
            Get
                Return Me._MRPEANKoodi
            End Get
            Set
                Me.OnMRPEANKoodiChanging(value)
                Me.ReportPropertyChanging("MRPEANKoodi")
                Me._MRPEANKoodi = StructuralObject.SetValidValue(value, true, "MRPEANKoodi")
                Me.ReportPropertyChanged("MRPEANKoodi")
                Me.OnMRPEANKoodiChanged
            End Set
        End Property
        Private _MRPEANKoodi As String
        Partial Private Sub OnMRPEANKoodiChanging(value As String)
        End Sub
        Partial Private Sub OnMRPEANKoodiChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPYleToimittaja_ID() As String
            Get
                Return Me._MRPYleToimittaja_ID
            End Get
            Set
                Me.OnMRPYleToimittaja_IDChanging(value)
                Me.ReportPropertyChanging("MRPYleToimittaja_ID")
                Me._MRPYleToimittaja_ID = StructuralObject.SetValidValue(value, true, "MRPYleToimittaja_ID")
                Me.ReportPropertyChanged("MRPYleToimittaja_ID")
                Me.OnMRPYleToimittaja_IDChanged
            End Set
        End Property
        Private _MRPYleToimittaja_ID As String
        Partial Private Sub OnMRPYleToimittaja_IDChanging(value As String)
        End Sub
        Partial Private Sub OnMRPYleToimittaja_IDChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPToimittajaTunnus() As String
            Get
                Return Me._MRPToimittajaTunnus
            End Get
            Set
                Me.OnMRPToimittajaTunnusChanging(value)
                Me.ReportPropertyChanging("MRPToimittajaTunnus")
                Me._MRPToimittajaTunnus = StructuralObject.SetValidValue(value, true, "MRPToimittajaTunnus")
                Me.ReportPropertyChanged("MRPToimittajaTunnus")
                Me.OnMRPToimittajaTunnusChanged
            End Set
        End Property
        Private _MRPToimittajaTunnus As String
        Partial Private Sub OnMRPToimittajaTunnusChanging(value As String)
        End Sub
        Partial Private Sub OnMRPToimittajaTunnusChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPMyyntiEranYksikko() As String
            Get
                Return Me._MRPMyyntiEranYksikko
            End Get
            Set
                Me.OnMRPMyyntiEranYksikkoChanging(value)
                Me.ReportPropertyChanging("MRPMyyntiEranYksikko")
                Me._MRPMyyntiEranYksikko = StructuralObject.SetValidValue(value, true, "MRPMyyntiEranYksikko")
                Me.ReportPropertyChanged("MRPMyyntiEranYksikko")
                Me.OnMRPMyyntiEranYksikkoChanged
            End Set
        End Property
        Private _MRPMyyntiEranYksikko As String
        Partial Private Sub OnMRPMyyntiEranYksikkoChanging(value As String)
        End Sub
        Partial Private Sub OnMRPMyyntiEranYksikkoChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPMyyntiEranNettoSisalto() As Nullable(Of Double)
            Get
                Return Me._MRPMyyntiEranNettoSisalto
            End Get
            Set
                Me.OnMRPMyyntiEranNettoSisaltoChanging(value)
                Me.ReportPropertyChanging("MRPMyyntiEranNettoSisalto")
                Me._MRPMyyntiEranNettoSisalto = StructuralObject.SetValidValue(value, "MRPMyyntiEranNettoSisalto")
                Me.ReportPropertyChanged("MRPMyyntiEranNettoSisalto")
                Me.OnMRPMyyntiEranNettoSisaltoChanged
            End Set
        End Property
        Private _MRPMyyntiEranNettoSisalto As Nullable(Of Double)
        Partial Private Sub OnMRPMyyntiEranNettoSisaltoChanging(value As Nullable(Of Double))
        End Sub
        Partial Private Sub OnMRPMyyntiEranNettoSisaltoChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPYlePanosHinnasto_OmaTunnus() As String
            Get
                Return Me._MRPYlePanosHinnasto_OmaTunnus
            End Get
            Set
                Me.OnMRPYlePanosHinnasto_OmaTunnusChanging(value)
                Me.ReportPropertyChanging("MRPYlePanosHinnasto_OmaTunnus")
                Me._MRPYlePanosHinnasto_OmaTunnus = StructuralObject.SetValidValue(value, true, "MRPYlePanosHinnasto_OmaTunnus")
                Me.ReportPropertyChanged("MRPYlePanosHinnasto_OmaTunnus")
                Me.OnMRPYlePanosHinnasto_OmaTunnusChanged
            End Set
        End Property
        Private _MRPYlePanosHinnasto_OmaTunnus As String
        Partial Private Sub OnMRPYlePanosHinnasto_OmaTunnusChanging(value As String)
        End Sub
        Partial Private Sub OnMRPYlePanosHinnasto_OmaTunnusChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPYlePriceList_ID() As String
            Get
                Return Me._MRPYlePriceList_ID
            End Get
            Set
                Me.OnMRPYlePriceList_IDChanging(value)
                Me.ReportPropertyChanging("MRPYlePriceList_ID")
                Me._MRPYlePriceList_ID = StructuralObject.SetValidValue(value, true, "MRPYlePriceList_ID")
                Me.ReportPropertyChanged("MRPYlePriceList_ID")
                Me.OnMRPYlePriceList_IDChanged
            End Set
        End Property
        Private _MRPYlePriceList_ID As String
        Partial Private Sub OnMRPYlePriceList_IDChanging(value As String)
        End Sub
        Partial Private Sub OnMRPYlePriceList_IDChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPSource() As Nullable(Of Short)
            Get
                Return Me._MRPSource
            End Get
            Set
                Me.OnMRPSourceChanging(value)
                Me.ReportPropertyChanging("MRPSource")
                Me._MRPSource = StructuralObject.SetValidValue(value, "MRPSource")
                Me.ReportPropertyChanged("MRPSource")
                Me.OnMRPSourceChanged
            End Set
        End Property
        Private _MRPSource As Nullable(Of Short)
        Partial Private Sub OnMRPSourceChanging(value As Nullable(Of Short))
        End Sub
        Partial Private Sub OnMRPSourceChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPWeblink() As String
            Get
                Return Me._MRPWeblink
            End Get
            Set
                Me.OnMRPWeblinkChanging(value)
                Me.ReportPropertyChanging("MRPWeblink")
                Me._MRPWeblink = StructuralObject.SetValidValue(value, true, "MRPWeblink")
                Me.ReportPropertyChanged("MRPWeblink")
                Me.OnMRPWeblinkChanged
            End Set
        End Property
        Private _MRPWeblink As String
        Partial Private Sub OnMRPWeblinkChanging(value As String)
        End Sub
        Partial Private Sub OnMRPWeblinkChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPContractArea() As String
            Get
                Return Me._MRPContractArea
            End Get
            Set
                Me.OnMRPContractAreaChanging(value)
                Me.ReportPropertyChanging("MRPContractArea")
                Me._MRPContractArea = StructuralObject.SetValidValue(value, true, "MRPContractArea")
                Me.ReportPropertyChanged("MRPContractArea")
                Me.OnMRPContractAreaChanged
            End Set
        End Property
        Private _MRPContractArea As String
        Partial Private Sub OnMRPContractAreaChanging(value As String)
        End Sub
        Partial Private Sub OnMRPContractAreaChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPContractCategory() As Nullable(Of Short)
            Get
                Return Me._MRPContractCategory
            End Get
            Set
                Me.OnMRPContractCategoryChanging(value)
                Me.ReportPropertyChanging("MRPContractCategory")
                Me._MRPContractCategory = StructuralObject.SetValidValue(value, "MRPContractCategory")
                Me.ReportPropertyChanged("MRPContractCategory")
                Me.OnMRPContractCategoryChanged
            End Set
        End Property
        Private _MRPContractCategory As Nullable(Of Short)
        Partial Private Sub OnMRPContractCategoryChanging(value As Nullable(Of Short))
        End Sub
        Partial Private Sub OnMRPContractCategoryChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPPriceSource() As Nullable(Of Short)
            Get
                Return Me._MRPPriceSource
            End Get
            Set
                Me.OnMRPPriceSourceChanging(value)
                Me.ReportPropertyChanging("MRPPriceSource")
                Me._MRPPriceSource = StructuralObject.SetValidValue(value, "MRPPriceSource")
                Me.ReportPropertyChanged("MRPPriceSource")
                Me.OnMRPPriceSourceChanged
            End Set
        End Property
        Private _MRPPriceSource As Nullable(Of Short)
        Partial Private Sub OnMRPPriceSourceChanging(value As Nullable(Of Short))
        End Sub
        Partial Private Sub OnMRPPriceSourceChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property HintaOmallaValuutalla() As Nullable(Of Double)
            Get
                Return Me._HintaOmallaValuutalla
            End Get
            Set
                Me.OnHintaOmallaValuutallaChanging(value)
                Me.ReportPropertyChanging("HintaOmallaValuutalla")
                Me._HintaOmallaValuutalla = StructuralObject.SetValidValue(value, "HintaOmallaValuutalla")
                Me.ReportPropertyChanged("HintaOmallaValuutalla")
                Me.OnHintaOmallaValuutallaChanged
            End Set
        End Property
        Private _HintaOmallaValuutalla As Nullable(Of Double)
        Partial Private Sub OnHintaOmallaValuutallaChanging(value As Nullable(Of Double))
        End Sub
        Partial Private Sub OnHintaOmallaValuutallaChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property PanoksenMaara() As Nullable(Of Double)
            Get
                Return Me._PanoksenMaara
            End Get
            Set
                Me.OnPanoksenMaaraChanging(value)
                Me.ReportPropertyChanging("PanoksenMaara")
                Me._PanoksenMaara = StructuralObject.SetValidValue(value, "PanoksenMaara")
                Me.ReportPropertyChanged("PanoksenMaara")
                Me.OnPanoksenMaaraChanged
            End Set
        End Property
        Private _PanoksenMaara As Nullable(Of Double)
        Partial Private Sub OnPanoksenMaaraChanging(value As Nullable(Of Double))
        End Sub
        Partial Private Sub OnPanoksenMaaraChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property HYks() As Nullable(Of Double)
            Get
                Return Me._HYks
            End Get
            Set
                Me.OnHYksChanging(value)
                Me.ReportPropertyChanging("HYks")
                Me._HYks = StructuralObject.SetValidValue(value, "HYks")
                Me.ReportPropertyChanged("HYks")
                Me.OnHYksChanged
            End Set
        End Property
        Private _HYks As Nullable(Of Double)
        Partial Private Sub OnHYksChanging(value As Nullable(Of Double))
        End Sub
        Partial Private Sub OnHYksChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property H() As Nullable(Of Double)
            Get
                Return Me._H
            End Get
            Set
                Me.OnHChanging(value)
                Me.ReportPropertyChanging("H")
                Me._H = StructuralObject.SetValidValue(value, "H")
                Me.ReportPropertyChanged("H")
                Me.OnHChanged
            End Set
        End Property
        Private _H As Nullable(Of Double)
        Partial Private Sub OnHChanging(value As Nullable(Of Double))
        End Sub
        Partial Private Sub OnHChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property ValH() As Nullable(Of Double)
            Get
                Return Me._ValH
            End Get
            Set
                Me.OnValHChanging(value)
                Me.ReportPropertyChanging("ValH")
                Me._ValH = StructuralObject.SetValidValue(value, "ValH")
                Me.ReportPropertyChanged("ValH")
                Me.OnValHChanged
            End Set
        End Property
        Private _ValH As Nullable(Of Double)
        Partial Private Sub OnValHChanging(value As Nullable(Of Double))
        End Sub
        Partial Private Sub OnValHChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property RivinValuuttaTunnus() As String
            Get
                Return Me._RivinValuuttaTunnus
            End Get
            Set
                Me.OnRivinValuuttaTunnusChanging(value)
                Me.ReportPropertyChanging("RivinValuuttaTunnus")
                Me._RivinValuuttaTunnus = StructuralObject.SetValidValue(value, true, "RivinValuuttaTunnus")
                Me.ReportPropertyChanged("RivinValuuttaTunnus")
                Me.OnRivinValuuttaTunnusChanged
            End Set
        End Property
        Private _RivinValuuttaTunnus As String
        Partial Private Sub OnRivinValuuttaTunnusChanging(value As String)
        End Sub
        Partial Private Sub OnRivinValuuttaTunnusChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property RAEID() As Nullable(Of Integer)
            Get
                Return Me._RAEID
            End Get
            Set
                Me.OnRAEIDChanging(value)
                Me.ReportPropertyChanging("RAEID")
                Me._RAEID = StructuralObject.SetValidValue(value, "RAEID")
                Me.ReportPropertyChanged("RAEID")
                Me.OnRAEIDChanged
            End Set
        End Property
        Private _RAEID As Nullable(Of Integer)
        Partial Private Sub OnRAEIDChanging(value As Nullable(Of Integer))
        End Sub
        Partial Private Sub OnRAEIDChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property TilaID() As Nullable(Of Integer)
            Get
                Return Me._TilaID
            End Get
            Set
                Me.OnTilaIDChanging(value)
                Me.ReportPropertyChanging("TilaID")
                Me._TilaID = StructuralObject.SetValidValue(value, "TilaID")
                Me.ReportPropertyChanged("TilaID")
                Me.OnTilaIDChanged
            End Set
        End Property
        Private _TilaID As Nullable(Of Integer)
        Partial Private Sub OnTilaIDChanging(value As Nullable(Of Integer))
        End Sub
        Partial Private Sub OnTilaIDChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRSID() As Nullable(Of Integer)
            Get
                Return Me._MRSID
            End Get
            Set
                Me.OnMRSIDChanging(value)
                Me.ReportPropertyChanging("MRSID")
                Me._MRSID = StructuralObject.SetValidValue(value, "MRSID")
                Me.ReportPropertyChanged("MRSID")
                Me.OnMRSIDChanged
            End Set
        End Property
        Private _MRSID As Nullable(Of Integer)
        Partial Private Sub OnMRSIDChanging(value As Nullable(Of Integer))
        End Sub
        Partial Private Sub OnMRSIDChanged
        End Sub
        
        <EdmScalarProperty(EntityKeyProperty:=false, IsNullable:=true), _
         DataMember()> _
        Public Property MRPTSPercent() As Nullable(Of Double)
            Get
                Return Me._MRPTSPercent
            End Get
            Set
                Me.OnMRPTSPercentChanging(value)
                Me.ReportPropertyChanging("MRPTSPercent")
                Me._MRPTSPercent = StructuralObject.SetValidValue(value, "MRPTSPercent")
                Me.ReportPropertyChanged("MRPTSPercent")
                Me.OnMRPTSPercentChanged
            End Set
        End Property
        Private _MRPTSPercent As Nullable(Of Double)
        Partial Private Sub OnMRPTSPercentChanging(value As Nullable(Of Double))
        End Sub
        Partial Private Sub OnMRPTSPercentChanged
        End Sub
        #End Region
        
    End Class
    
End Namespace
