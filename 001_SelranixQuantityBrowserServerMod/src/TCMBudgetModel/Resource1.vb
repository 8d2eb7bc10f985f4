' Defines the Entity Framework entity for one resource row: an EntityObject subclass whose scalar
' properties map to TCMBudgetModel columns and whose navigation properties reach at most one
' Component1 and many LetterConnect entities through the RelationshipManager. Every scalar setter
' follows the same path: a partial Changing hook, ReportPropertyChanging, storage through
' StructuralObject.SetValidValue, ReportPropertyChanged, then a partial Changed hook. This lets
' the change tracker and any PropertyChanged listeners see each assignment. The shared factory
' fills exactly the properties whose attribute says IsNullable:=False, so an object built through
' it meets those column rules before it is added to a context. Only the key setter skips its work
' when the value is unchanged.
Imports System.Data.Objects.DataClasses

Namespace TCMBudgetModel

    <Global.System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="Resource1")>
    <Global.System.Serializable()>
    <Global.System.Runtime.Serialization.DataContractAttribute(IsReference:=True)>
    Partial Public Class Resource1
        Inherits EntityObject

#Region "Factory Method"

        ''' <summary>
        ''' Create a new Resource object.
        ''' </summary>
        ''' <param name="resourceID">Initial value of the ResourceID property.</param>
        ''' <param name="componentID">Initial value of the ComponentID property.</param>
        ''' <param name="alePros">Initial value of the AlePros property.</param>
        ''' <param name="hinnoiteltuPanoksilla">Initial value of the HinnoiteltuPanoksilla property.</param>
        ''' <param name="hintaLukittu">Initial value of the HintaLukittu property.</param>
        ''' <param name="ryhma">Initial value of the Ryhma property.</param>
        ''' <param name="kerroin">Initial value of the Kerroin property.</param>
        ''' <param name="sopimus">Initial value of the Sopimus property.</param>
        ''' <param name="tSPercent">Initial value of the TSPercent property.</param>
        ''' <param name="litteraKohdistusPanos">Initial value of the LitteraKohdistusPanos property.</param>
        ''' <param name="nimi2">Initial value of the Nimi2 property.</param>
        ''' <param name="rowCode">Initial value of the RowCode property.</param>
        ''' <param name="source">Initial value of the Source property.</param>
        ''' <param name="weblink">Initial value of the Weblink property.</param>
        ''' <param name="contractArea">Initial value of the ContractArea property.</param>
        ''' <param name="contractCategory">Initial value of the ContractCategory property.</param>
        ''' <param name="priceSource">Initial value of the PriceSource property.</param>
        Public Shared Function CreateResource1(resourceID As Integer, componentID As Integer, alePros As Double, hinnoiteltuPanoksilla As Short, hintaLukittu As Short, ryhma As String, kerroin As Double, sopimus As String, tSPercent As Double, litteraKohdistusPanos As Short, nimi2 As String, rowCode As String, source As Short, weblink As String, contractArea As String, contractCategory As Short, priceSource As Short) As Resource1
            ' A parameterless New is used, and every argument then goes through the public
            ' setters, so each one gets the same validation and change reporting as a later edit.
            ' A string argument of Nothing for Ryhma, Sopimus, Nimi2, RowCode, Weblink or
            ' ContractArea makes that setter throw, and then no object is returned.
            Dim resource = New Resource1()
            ' The fresh object's _ResourceID already holds 0. A resourceID of 0 therefore fails
            ' the inequality test in the setter and raises no notifications at all, while a value
            ' such as 17 differs from 0 and runs the full reporting sequence.
            resource.ResourceID = resourceID
            ' The seventeen arguments line up one to one with the seventeen properties marked
            ' IsNullable:=False. Nullable properties such as Hinta, Menekki or Voimassa are left
            ' at Nothing and must be assigned afterwards if the caller needs them.
            resource.ComponentID = componentID
            resource.AlePros = alePros
            resource.HinnoiteltuPanoksilla = hinnoiteltuPanoksilla
            resource.HintaLukittu = hintaLukittu
            ' Ryhma is the first non-nullable string assigned. If it throws, the numeric
            ' properties set above are already stored on an object that the caller never receives.
            resource.Ryhma = ryhma
            resource.Kerroin = kerroin
            resource.Sopimus = sopimus
            resource.TSPercent = tSPercent
            resource.LitteraKohdistusPanos = litteraKohdistusPanos
            resource.Nimi2 = nimi2
            resource.RowCode = rowCode
            resource.Source = source
            resource.Weblink = weblink
            resource.ContractArea = contractArea
            resource.ContractCategory = contractCategory
            resource.PriceSource = priceSource
            ' Nothing here attaches the object to a context or sets Component1 or LetterConnects.
            ' It becomes tracked only when the caller adds it to a context.
            Return resource
        End Function

#End Region

#Region "Primitive Properties"

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property ResourceID As Integer
            Get
                ' Returns the field directly, so reading the key raises no notifications and does
                ' no validation.
                Return _ResourceID
            End Get
            Set
                ' This is the only setter in the class with an equality test. Assigning the key it
                ' already holds does nothing, so the change tracker never sees a key edit for a
                ' same-value write.
                If (_ResourceID <> Value) Then
                    ' The Changing hook runs while _ResourceID still holds the old key, so code in
                    ' another part of this partial class can compare old and new here. A VB
                    ' partial method with no implementation is simply not called.
                    OnResourceIDChanging(Value)
                    ' The string is the model property name that EntityObject reports to the
                    ' tracker. Renaming the property means changing this literal, the one in
                    ' SetValidValue and the one in ReportPropertyChanged together.
                    ReportPropertyChanging("ResourceID")
                    ' An Integer can never be Nothing, so SetValidValue has no null case to reject
                    ' here and the returned value becomes the new key.
                    _ResourceID = StructuralObject.SetValidValue(Value, "ResourceID")
                    ReportPropertyChanged("ResourceID")
                    ' The Changed hook runs after listeners have been told, so any implementation
                    ' sees the new key already in place.
                    OnResourceIDChanged()
                End If
            End Set
        End Property
        ''' <summary>
        ''' Holds 0 on an object made with New until the setter or the factory assigns it. The
        ''' setter's guard compares against this field.
        ''' </summary>
        Private _ResourceID As Integer
        Partial Private Sub OnResourceIDChanging(value As Integer)
        End Sub
        Partial Private Sub OnResourceIDChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Menekki As Global.System.Nullable(Of Double)
            Get
                Return _Menekki
            End Get
            Set
                ' Unlike the key, this setter has no equality test. Assigning the same number
                ' again still runs both hooks and both reports.
                OnMenekkiChanging(value)
                ReportPropertyChanging("Menekki")
                ' The Nullable(Of Double) overload stores Nothing as given, so a cleared Menekki
                ' and a Menekki of 0 stay distinct values.
                _Menekki = StructuralObject.SetValidValue(value, "Menekki")
                ReportPropertyChanged("Menekki")
                OnMenekkiChanged()
            End Set
        End Property
        ''' <summary>
        ''' Starts as Nothing, and the factory never sets it.
        ''' </summary>
        Private _Menekki As Global.System.Nullable(Of Double)
        Partial Private Sub OnMenekkiChanging(value As Global.System.Nullable(Of Double))
        End Sub
        Partial Private Sub OnMenekkiChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property HukkaPros As Global.System.Nullable(Of Double)
            Get
                Return _HukkaPros
            End Get
            Set
                ' The Changing hook is the only point where partial code can see both the incoming
                ' value and the old _HukkaPros side by side.
                OnHukkaProsChanging(value)
                ReportPropertyChanging("HukkaPros")
                ' Nothing in this setter limits the range. A negative value or one above 100 is
                ' stored exactly as passed.
                _HukkaPros = StructuralObject.SetValidValue(value, "HukkaPros")
                ReportPropertyChanged("HukkaPros")
                OnHukkaProsChanged()
            End Set
        End Property
        ''' <summary>
        ''' Defaults to Nothing, which is distinct from 0.
        ''' </summary>
        Private _HukkaPros As Global.System.Nullable(Of Double)
        Partial Private Sub OnHukkaProsChanging(value As Global.System.Nullable(Of Double))
        End Sub
        Partial Private Sub OnHukkaProsChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property ComponentID As Integer
            Get
                Return _ComponentID
            End Get
            Set
                ' This is a non-nullable Integer with no equality test. The setter does not touch
                ' the Component1 navigation property, so changing ComponentID here does not
                ' reassign Component1 in this code.
                OnComponentIDChanging(value)
                ReportPropertyChanging("ComponentID")
                ' Because Integer cannot be Nothing, the value always passes SetValidValue
                ' unchanged.
                _ComponentID = StructuralObject.SetValidValue(value, "ComponentID")
                ReportPropertyChanged("ComponentID")
                OnComponentIDChanged()
            End Set
        End Property
        ''' <summary>
        ''' Holds 0 for an object made with New rather than through the factory.
        ''' </summary>
        Private _ComponentID As Integer
        Partial Private Sub OnComponentIDChanging(value As Integer)
        End Sub
        Partial Private Sub OnComponentIDChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Hinta As Global.System.Nullable(Of Double)
            Get
                Return _Hinta
            End Get
            Set
                ' Each call reports a change even when Hinta already equals the value. A loop that
                ' re-assigns prices will raise notifications for every row it touches.
                OnHintaChanging(value)
                ReportPropertyChanging("Hinta")
                ' Hinta accepts Nothing, so a price can be absent rather than zero. Any code that
                ' computes with it must handle HasValue being False.
                _Hinta = StructuralObject.SetValidValue(value, "Hinta")
                ReportPropertyChanged("Hinta")
                OnHintaChanged()
            End Set
        End Property
        ''' <summary>
        ''' Nothing until assigned, because the factory does not take a price.
        ''' </summary>
        Private _Hinta As Global.System.Nullable(Of Double)
        Partial Private Sub OnHintaChanging(value As Global.System.Nullable(Of Double))
        End Sub
        Partial Private Sub OnHintaChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property ValuuttaTunnus As String
            Get
                Return _ValuuttaTunnus
            End Get
            Set
                ' Partial hooks for strings receive the raw incoming value before SetValidValue
                ' sees it, so they can observe a Nothing that the nullable check then accepts.
                OnValuuttaTunnusChanging(value)
                ReportPropertyChanging("ValuuttaTunnus")
                ' The True flag matches IsNullable:=True on the attribute above. With it,
                ' SetValidValue lets Nothing through instead of throwing, unlike the False used
                ' for Ryhma or Nimi2.
                _ValuuttaTunnus = StructuralObject.SetValidValue(value, True, "ValuuttaTunnus")
                ReportPropertyChanged("ValuuttaTunnus")
                OnValuuttaTunnusChanged()
            End Set
        End Property
        ''' <summary>
        ''' Starts as Nothing, and this is an allowed state for this column.
        ''' </summary>
        Private _ValuuttaTunnus As String
        Partial Private Sub OnValuuttaTunnusChanging(value As String)
        End Sub
        Partial Private Sub OnValuuttaTunnusChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Kiintea As String
            Get
                Return _Kiintea
            End Get
            Set
                OnKiinteaChanging(value)
                ReportPropertyChanging("Kiintea")
                ' Same nullable string path as ValuuttaTunnus. Changing the flag to False would
                ' make any later assignment of Nothing throw, so the flag and the attribute must
                ' change together.
                _Kiintea = StructuralObject.SetValidValue(value, True, "Kiintea")
                ReportPropertyChanged("Kiintea")
                OnKiinteaChanged()
            End Set
        End Property
        ''' <summary>
        ''' Nothing until assigned, and the factory leaves it unset.
        ''' </summary>
        Private _Kiintea As String
        Partial Private Sub OnKiinteaChanging(value As String)
        End Sub
        Partial Private Sub OnKiinteaChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property KustannusLaji_Tunnus As String
            Get
                Return _KustannusLaji_Tunnus
            End Get
            Set
                OnKustannusLaji_TunnusChanging(value)
                ReportPropertyChanging("KustannusLaji_Tunnus")
                ' The underscore in KustannusLaji_Tunnus is part of the model name. The three
                ' literals in this setter must keep it exactly.
                _KustannusLaji_Tunnus = StructuralObject.SetValidValue(value, True, "KustannusLaji_Tunnus")
                ReportPropertyChanged("KustannusLaji_Tunnus")
                OnKustannusLaji_TunnusChanged()
            End Set
        End Property
        ''' <summary>
        ''' Starts as Nothing and may stay that way.
        ''' </summary>
        Private _KustannusLaji_Tunnus As String
        Partial Private Sub OnKustannusLaji_TunnusChanging(value As String)
        End Sub
        Partial Private Sub OnKustannusLaji_TunnusChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property AlePros As Double
            Get
                Return _AlePros
            End Get
            Set
                ' AlePros is a required Double, so it is set by the factory. Later assignments
                ' always report even when the percentage is unchanged.
                OnAleProsChanging(value)
                ReportPropertyChanging("AlePros")
                ' No bounds are applied here. A value of 150 or -5 is stored as passed, and any
                ' limit must come from a Changing hook or from callers.
                _AlePros = StructuralObject.SetValidValue(value, "AlePros")
                ReportPropertyChanged("AlePros")
                OnAleProsChanged()
            End Set
        End Property
        ''' <summary>
        ''' Defaults to 0 for an object made with New.
        ''' </summary>
        Private _AlePros As Double
        Partial Private Sub OnAleProsChanging(value As Double)
        End Sub
        Partial Private Sub OnAleProsChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property AlvPros As Global.System.Nullable(Of Double)
            Get
                Return _AlvPros
            End Get
            Set
                OnAlvProsChanging(value)
                ReportPropertyChanging("AlvPros")
                ' AlvPros is nullable while AlePros is not. Code that handles both must check
                ' HasValue here but can read AlePros directly.
                _AlvPros = StructuralObject.SetValidValue(value, "AlvPros")
                ReportPropertyChanged("AlvPros")
                OnAlvProsChanged()
            End Set
        End Property
        ''' <summary>
        ''' Starts as Nothing.
        ''' </summary>
        Private _AlvPros As Global.System.Nullable(Of Double)
        Partial Private Sub OnAlvProsChanging(value As Global.System.Nullable(Of Double))
        End Sub
        Partial Private Sub OnAlvProsChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Indeksi As Global.System.Nullable(Of Double)
            Get
                Return _Indeksi
            End Get
            Set
                OnIndeksiChanging(value)
                ReportPropertyChanging("Indeksi")
                ' Like the other nullable Doubles, a Nothing assignment is stored and reported as
                ' a real change, not ignored.
                _Indeksi = StructuralObject.SetValidValue(value, "Indeksi")
                ReportPropertyChanged("Indeksi")
                OnIndeksiChanged()
            End Set
        End Property
        ''' <summary>
        ''' Starts as Nothing.
        ''' </summary>
        Private _Indeksi As Global.System.Nullable(Of Double)
        Partial Private Sub OnIndeksiChanging(value As Global.System.Nullable(Of Double))
        End Sub
        Partial Private Sub OnIndeksiChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property YlePanosHinnasto_OmaTunnus As String
            Get
                Return _YlePanosHinnasto_OmaTunnus
            End Get
            Set
                OnYlePanosHinnasto_OmaTunnusChanging(value)
                ReportPropertyChanging("YlePanosHinnasto_OmaTunnus")
                ' This is one of two YlePanosHinnasto_ properties. This one is a nullable string,
                ' while YlePanosHinnasto_YID below is a nullable Integer, and the setters do not
                ' keep them in step.
                _YlePanosHinnasto_OmaTunnus = StructuralObject.SetValidValue(value, True, "YlePanosHinnasto_OmaTunnus")
                ReportPropertyChanged("YlePanosHinnasto_OmaTunnus")
                OnYlePanosHinnasto_OmaTunnusChanged()
            End Set
        End Property
        ''' <summary>
        ''' Starts as Nothing.
        ''' </summary>
        Private _YlePanosHinnasto_OmaTunnus As String
        Partial Private Sub OnYlePanosHinnasto_OmaTunnusChanging(value As String)
        End Sub
        Partial Private Sub OnYlePanosHinnasto_OmaTunnusChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property YlePanosHinnasto_YID As Global.System.Nullable(Of Integer)
            Get
                Return _YlePanosHinnasto_YID
            End Get
            Set
                OnYlePanosHinnasto_YIDChanging(value)
                ReportPropertyChanging("YlePanosHinnasto_YID")
                ' Nullable(Of Integer) accepts Nothing, so absence is distinct from 0. Unlike the
                ' key, the same value assigned twice still raises both reports.
                _YlePanosHinnasto_YID = StructuralObject.SetValidValue(value, "YlePanosHinnasto_YID")
                ReportPropertyChanged("YlePanosHinnasto_YID")
                OnYlePanosHinnasto_YIDChanged()
            End Set
        End Property
        ''' <summary>
        ''' Starts as Nothing.
        ''' </summary>
        Private _YlePanosHinnasto_YID As Global.System.Nullable(Of Integer)
        Partial Private Sub OnYlePanosHinnasto_YIDChanging(value As Global.System.Nullable(Of Integer))
        End Sub
        Partial Private Sub OnYlePanosHinnasto_YIDChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property HinnoiteltuPanoksilla As Short
            Get
                Return _HinnoiteltuPanoksilla
            End Get
            Set
                ' HinnoiteltuPanoksilla is a required Short set by the factory. The setter stores
                ' any value in the Short range of -32768 to 32767.
                OnHinnoiteltuPanoksillaChanging(value)
                ReportPropertyChanging("HinnoiteltuPanoksilla")
                ' No set of allowed values is enforced here. Any Short passes SetValidValue
                ' unchanged.
                _HinnoiteltuPanoksilla = StructuralObject.SetValidValue(value, "HinnoiteltuPanoksilla")
                ReportPropertyChanged("HinnoiteltuPanoksilla")
                OnHinnoiteltuPanoksillaChanged()
            End Set
        End Property
        ''' <summary>
        ''' Defaults to 0 for an object made with New.
        ''' </summary>
        Private _HinnoiteltuPanoksilla As Short
        Partial Private Sub OnHinnoiteltuPanoksillaChanging(value As Short)
        End Sub
        Partial Private Sub OnHinnoiteltuPanoksillaChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property YlePanosAlaRyhma_Tunnus As String
            Get
                Return _YlePanosAlaRyhma_Tunnus
            End Get
            Set
                OnYlePanosAlaRyhma_TunnusChanging(value)
                ReportPropertyChanging("YlePanosAlaRyhma_Tunnus")
                ' A nullable string like ValuuttaTunnus, so Nothing is stored without error.
                _YlePanosAlaRyhma_Tunnus = StructuralObject.SetValidValue(value, True, "YlePanosAlaRyhma_Tunnus")
                ReportPropertyChanged("YlePanosAlaRyhma_Tunnus")
                OnYlePanosAlaRyhma_TunnusChanged()
            End Set
        End Property
        ''' <summary>
        ''' Starts as Nothing.
        ''' </summary>
        Private _YlePanosAlaRyhma_Tunnus As String
        Partial Private Sub OnYlePanosAlaRyhma_TunnusChanging(value As String)
        End Sub
        Partial Private Sub OnYlePanosAlaRyhma_TunnusChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property JarjestysNro As String
            Get
                Return _JarjestysNro
            End Get
            Set
                OnJarjestysNroChanging(value)
                ReportPropertyChanging("JarjestysNro")
                ' JarjestysNro is held as a String, not a number. Ordering by it compares text, so
                ' "10" sorts before "9".
                _JarjestysNro = StructuralObject.SetValidValue(value, True, "JarjestysNro")
                ReportPropertyChanged("JarjestysNro")
                OnJarjestysNroChanged()
            End Set
        End Property
        ''' <summary>
        ''' Starts as Nothing.
        ''' </summary>
        Private _JarjestysNro As String
        Partial Private Sub OnJarjestysNroChanging(value As String)
        End Sub
        Partial Private Sub OnJarjestysNroChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property HintaLukittu As Short
            Get
                Return _HintaLukittu
            End Get
            Set
                ' HintaLukittu is a required Short from the factory. The setter does not consult
                ' it before other properties such as Hinta are changed, so nothing here blocks
                ' edits based on its value.
                OnHintaLukittuChanging(value)
                ReportPropertyChanging("HintaLukittu")
                ' Any Short value is accepted and stored.
                _HintaLukittu = StructuralObject.SetValidValue(value, "HintaLukittu")
                ReportPropertyChanged("HintaLukittu")
                OnHintaLukittuChanged()
            End Set
        End Property
        ''' <summary>
        ''' Defaults to 0 for an object made with New.
        ''' </summary>
        Private _HintaLukittu As Short
        Partial Private Sub OnHintaLukittuChanging(value As Short)
        End Sub
        Partial Private Sub OnHintaLukittuChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Nimi1 As String
            Get
                Return _Nimi1
            End Get
            Set
                OnNimi1Changing(value)
                ReportPropertyChanging("Nimi1")
                ' Nimi1 is nullable while Nimi2 is not. Clearing Nimi1 to Nothing succeeds, but
                ' the same assignment to Nimi2 throws.
                _Nimi1 = StructuralObject.SetValidValue(value, True, "Nimi1")
                ReportPropertyChanged("Nimi1")
                OnNimi1Changed()
            End Set
        End Property
        ''' <summary>
        ''' Starts as Nothing.
        ''' </summary>
        Private _Nimi1 As String
        Partial Private Sub OnNimi1Changing(value As String)
        End Sub
        Partial Private Sub OnNimi1Changed()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property MyyntiYksikko As String
            Get
                Return _MyyntiYksikko
            End Get
            Set
                OnMyyntiYksikkoChanging(value)
                ReportPropertyChanging("MyyntiYksikko")
                ' A nullable string stored as given, with no trimming or case change.
                _MyyntiYksikko = StructuralObject.SetValidValue(value, True, "MyyntiYksikko")
                ReportPropertyChanged("MyyntiYksikko")
                OnMyyntiYksikkoChanged()
            End Set
        End Property
        ''' <summary>
        ''' Starts as Nothing.
        ''' </summary>
        Private _MyyntiYksikko As String
        Partial Private Sub OnMyyntiYksikkoChanging(value As String)
        End Sub
        Partial Private Sub OnMyyntiYksikkoChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property upsize_ts As Byte()
            Get
                ' This is the only getter in the class that passes its field through
                ' StructuralObject.GetValidValue instead of returning it directly. That is the
                ' Byte() overload, distinct from the scalar getters.
                Return StructuralObject.GetValidValue(_upsize_ts)
            End Get
            Set
                ' The hooks for this property are named OnupsizeTsChanging and OnupsizeTsChanged,
                ' without the underscore. Partial implementations must use these exact names, or
                ' VB treats them as unrelated methods.
                OnupsizeTsChanging(value)
                ReportPropertyChanging("upsize_ts")
                ' The Byte() overload with True allows Nothing, matching IsNullable:=True on the
                ' attribute.
                _upsize_ts = StructuralObject.SetValidValue(value, True, "upsize_ts")
                ReportPropertyChanged("upsize_ts")
                OnupsizeTsChanged()
            End Set
        End Property
        ''' <summary>
        ''' Starts as Nothing. The property's reported name stays upsize_ts even though the hook
        ''' names differ.
        ''' </summary>
        Private _upsize_ts As Byte()
        Partial Private Sub OnupsizeTsChanging(value As Byte())
        End Sub
        Partial Private Sub OnupsizeTsChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Ryhma As String
            Get
                Return _Ryhma
            End Get
            Set
                ' The Changing hook and ReportPropertyChanging both run before SetValidValue can
                ' reject a Nothing value.
                OnRyhmaChanging(value)
                ReportPropertyChanging("Ryhma")
                ' False makes SetValidValue throw on Nothing. Because ReportPropertyChanging has
                ' already run, listeners can see a Changing report with no matching Changed
                ' report, while _Ryhma keeps its old value.
                _Ryhma = StructuralObject.SetValidValue(value, False, "Ryhma")
                ReportPropertyChanged("Ryhma")
                OnRyhmaChanged()
            End Set
        End Property
        ''' <summary>
        ''' Nothing for an object made with New. The not-null rule is checked only when the setter
        ''' runs, so such an object can carry Nothing here until Ryhma is assigned.
        ''' </summary>
        Private _Ryhma As String
        Partial Private Sub OnRyhmaChanging(value As String)
        End Sub
        Partial Private Sub OnRyhmaChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Kerroin As Double
            Get
                Return _Kerroin
            End Get
            Set
                OnKerroinChanging(value)
                ReportPropertyChanging("Kerroin")
                ' Kerroin is a required Double with no range check. A value of 0 is stored like
                ' any other.
                _Kerroin = StructuralObject.SetValidValue(value, "Kerroin")
                ReportPropertyChanged("Kerroin")
                OnKerroinChanged()
            End Set
        End Property
        ''' <summary>
        ''' Defaults to 0 for an object made with New, not to any neutral multiplier.
        ''' </summary>
        Private _Kerroin As Double
        Partial Private Sub OnKerroinChanging(value As Double)
        End Sub
        Partial Private Sub OnKerroinChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Sopimus As String
            Get
                Return _Sopimus
            End Get
            Set
                OnSopimusChanging(value)
                ReportPropertyChanging("Sopimus")
                ' Required string, so Nothing throws exactly as it does for Ryhma. The factory
                ' therefore needs a non-Nothing sopimus argument.
                _Sopimus = StructuralObject.SetValidValue(value, False, "Sopimus")
                ReportPropertyChanged("Sopimus")
                OnSopimusChanged()
            End Set
        End Property
        ''' <summary>
        ''' Nothing on an object built with New until assigned, despite the not-null rule.
        ''' </summary>
        Private _Sopimus As String
        Partial Private Sub OnSopimusChanging(value As String)
        End Sub
        Partial Private Sub OnSopimusChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property YlePanosAlennusRyhma_ID As String
            Get
                Return _YlePanosAlennusRyhma_ID
            End Get
            Set
                OnYlePanosAlennusRyhma_IDChanging(value)
                ReportPropertyChanging("YlePanosAlennusRyhma_ID")
                ' Although the name ends in _ID, the value is a nullable String, and Nothing is
                ' accepted.
                _YlePanosAlennusRyhma_ID = StructuralObject.SetValidValue(value, True, "YlePanosAlennusRyhma_ID")
                ReportPropertyChanged("YlePanosAlennusRyhma_ID")
                OnYlePanosAlennusRyhma_IDChanged()
            End Set
        End Property
        ''' <summary>
        ''' Starts as Nothing.
        ''' </summary>
        Private _YlePanosAlennusRyhma_ID As String
        Partial Private Sub OnYlePanosAlennusRyhma_IDChanging(value As String)
        End Sub
        Partial Private Sub OnYlePanosAlennusRyhma_IDChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Voimassa As Global.System.Nullable(Of Date)
            Get
                Return _Voimassa
            End Get
            Set
                OnVoimassaChanging(value)
                ReportPropertyChanging("Voimassa")
                ' Nullable(Of Date) lets Voimassa be absent instead of holding the Date default of
                ' 1 January 0001.
                _Voimassa = StructuralObject.SetValidValue(value, "Voimassa")
                ReportPropertyChanged("Voimassa")
                OnVoimassaChanged()
            End Set
        End Property
        ''' <summary>
        ''' Starts as Nothing.
        ''' </summary>
        Private _Voimassa As Global.System.Nullable(Of Date)
        Partial Private Sub OnVoimassaChanging(value As Global.System.Nullable(Of Date))
        End Sub
        Partial Private Sub OnVoimassaChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property MuutosPvm As Global.System.Nullable(Of Date)
            Get
                Return _MuutosPvm
            End Get
            Set
                OnMuutosPvmChanging(value)
                ReportPropertyChanging("MuutosPvm")
                ' The setter does not fill MuutosPvm automatically when other properties change.
                ' It changes only when assigned here.
                _MuutosPvm = StructuralObject.SetValidValue(value, "MuutosPvm")
                ReportPropertyChanged("MuutosPvm")
                OnMuutosPvmChanged()
            End Set
        End Property
        ''' <summary>
        ''' Starts as Nothing.
        ''' </summary>
        Private _MuutosPvm As Global.System.Nullable(Of Date)
        Partial Private Sub OnMuutosPvmChanging(value As Global.System.Nullable(Of Date))
        End Sub
        Partial Private Sub OnMuutosPvmChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property EANKoodi As String
            Get
                Return _EANKoodi
            End Get
            Set
                OnEANKoodiChanging(value)
                ReportPropertyChanging("EANKoodi")
                ' Stored as text, so leading zeros in a code are kept. No length or digit check is
                ' made here.
                _EANKoodi = StructuralObject.SetValidValue(value, True, "EANKoodi")
                ReportPropertyChanged("EANKoodi")
                OnEANKoodiChanged()
            End Set
        End Property
        ''' <summary>
        ''' Starts as Nothing.
        ''' </summary>
        Private _EANKoodi As String
        Partial Private Sub OnEANKoodiChanging(value As String)
        End Sub
        Partial Private Sub OnEANKoodiChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property YleToimittaja_ID As String
            Get
                Return _YleToimittaja_ID
            End Get
            Set
                OnYleToimittaja_IDChanging(value)
                ReportPropertyChanging("YleToimittaja_ID")
                ' A nullable string, even though its name ends in _ID.
                _YleToimittaja_ID = StructuralObject.SetValidValue(value, True, "YleToimittaja_ID")
                ReportPropertyChanged("YleToimittaja_ID")
                OnYleToimittaja_IDChanged()
            End Set
        End Property
        ''' <summary>
        ''' Starts as Nothing.
        ''' </summary>
        Private _YleToimittaja_ID As String
        Partial Private Sub OnYleToimittaja_IDChanging(value As String)
        End Sub
        Partial Private Sub OnYleToimittaja_IDChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property ToimittajaTunnus As String
            Get
                Return _ToimittajaTunnus
            End Get
            Set
                OnToimittajaTunnusChanging(value)
                ReportPropertyChanging("ToimittajaTunnus")
                ' Independent of YleToimittaja_ID. Assigning one does not change the other in this
                ' class.
                _ToimittajaTunnus = StructuralObject.SetValidValue(value, True, "ToimittajaTunnus")
                ReportPropertyChanged("ToimittajaTunnus")
                OnToimittajaTunnusChanged()
            End Set
        End Property
        ''' <summary>
        ''' Starts as Nothing.
        ''' </summary>
        Private _ToimittajaTunnus As String
        Partial Private Sub OnToimittajaTunnusChanging(value As String)
        End Sub
        Partial Private Sub OnToimittajaTunnusChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property MyyntiEranYksikko As String
            Get
                Return _MyyntiEranYksikko
            End Get
            Set
                OnMyyntiEranYksikkoChanging(value)
                ReportPropertyChanging("MyyntiEranYksikko")
                ' A nullable string with no link in this setter to MyyntiYksikko or
                ' MyyntiEranNettoSisalto.
                _MyyntiEranYksikko = StructuralObject.SetValidValue(value, True, "MyyntiEranYksikko")
                ReportPropertyChanged("MyyntiEranYksikko")
                OnMyyntiEranYksikkoChanged()
            End Set
        End Property
        ''' <summary>
        ''' Starts as Nothing.
        ''' </summary>
        Private _MyyntiEranYksikko As String
        Partial Private Sub OnMyyntiEranYksikkoChanging(value As String)
        End Sub
        Partial Private Sub OnMyyntiEranYksikkoChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property MyyntiEranNettoSisalto As Global.System.Nullable(Of Double)
            Get
                Return _MyyntiEranNettoSisalto
            End Get
            Set
                OnMyyntiEranNettoSisaltoChanging(value)
                ReportPropertyChanging("MyyntiEranNettoSisalto")
                ' The Nullable(Of Double) value is stored as passed. Nothing and 0 are distinct
                ' states.
                _MyyntiEranNettoSisalto = StructuralObject.SetValidValue(value, "MyyntiEranNettoSisalto")
                ReportPropertyChanged("MyyntiEranNettoSisalto")
                OnMyyntiEranNettoSisaltoChanged()
            End Set
        End Property
        ''' <summary>
        ''' Starts as Nothing.
        ''' </summary>
        Private _MyyntiEranNettoSisalto As Global.System.Nullable(Of Double)
        Partial Private Sub OnMyyntiEranNettoSisaltoChanging(value As Global.System.Nullable(Of Double))
        End Sub
        Partial Private Sub OnMyyntiEranNettoSisaltoChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property TSPercent As Double
            Get
                Return _TSPercent
            End Get
            Set
                ' TSPercent is a required Double from the factory. Every assignment reports a
                ' change, even one with an equal value.
                OnTSPercentChanging(value)
                ReportPropertyChanging("TSPercent")
                ' No range check is applied. A value of -1 or 250 is stored unchanged.
                _TSPercent = StructuralObject.SetValidValue(value, "TSPercent")
                ReportPropertyChanged("TSPercent")
                OnTSPercentChanged()
            End Set
        End Property
        ''' <summary>
        ''' Defaults to 0 for an object made with New.
        ''' </summary>
        Private _TSPercent As Double
        Partial Private Sub OnTSPercentChanging(value As Double)
        End Sub
        Partial Private Sub OnTSPercentChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Littera As String
            Get
                Return _Littera
            End Get
            Set
                OnLitteraChanging(value)
                ReportPropertyChanging("Littera")
                ' Littera is a nullable string, while LitteraKohdistusPanos below is a required
                ' Short. The two setters do not affect each other.
                _Littera = StructuralObject.SetValidValue(value, True, "Littera")
                ReportPropertyChanged("Littera")
                OnLitteraChanged()
            End Set
        End Property
        ''' <summary>
        ''' Starts as Nothing.
        ''' </summary>
        Private _Littera As String
        Partial Private Sub OnLitteraChanging(value As String)
        End Sub
        Partial Private Sub OnLitteraChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Summa As Global.System.Nullable(Of Short)
            Get
                Return _Summa
            End Get
            Set
                OnSummaChanging(value)
                ReportPropertyChanging("Summa")
                ' Nullable(Of Short) holds Nothing or a value from -32768 to 32767. A larger
                ' number cannot reach this setter as a Short, because the conversion to Short
                ' fails first.
                _Summa = StructuralObject.SetValidValue(value, "Summa")
                ReportPropertyChanged("Summa")
                OnSummaChanged()
            End Set
        End Property
        ''' <summary>
        ''' Starts as Nothing.
        ''' </summary>
        Private _Summa As Global.System.Nullable(Of Short)
        Partial Private Sub OnSummaChanging(value As Global.System.Nullable(Of Short))
        End Sub
        Partial Private Sub OnSummaChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property LitteraKohdistusPanos As Short
            Get
                Return _LitteraKohdistusPanos
            End Get
            Set
                OnLitteraKohdistusPanosChanging(value)
                ReportPropertyChanging("LitteraKohdistusPanos")
                ' Required Short from the factory. Any value in the Short range is stored.
                _LitteraKohdistusPanos = StructuralObject.SetValidValue(value, "LitteraKohdistusPanos")
                ReportPropertyChanged("LitteraKohdistusPanos")
                OnLitteraKohdistusPanosChanged()
            End Set
        End Property
        ''' <summary>
        ''' Defaults to 0 for an object made with New.
        ''' </summary>
        Private _LitteraKohdistusPanos As Short
        Partial Private Sub OnLitteraKohdistusPanosChanging(value As Short)
        End Sub
        Partial Private Sub OnLitteraKohdistusPanosChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property YlePriceList_ID As String
            Get
                Return _YlePriceList_ID
            End Get
            Set
                OnYlePriceList_IDChanging(value)
                ReportPropertyChanging("YlePriceList_ID")
                ' A nullable string, so Nothing is accepted and reported as a change.
                _YlePriceList_ID = StructuralObject.SetValidValue(value, True, "YlePriceList_ID")
                ReportPropertyChanged("YlePriceList_ID")
                OnYlePriceList_IDChanged()
            End Set
        End Property
        ''' <summary>
        ''' Starts as Nothing.
        ''' </summary>
        Private _YlePriceList_ID As String
        Partial Private Sub OnYlePriceList_IDChanging(value As String)
        End Sub
        Partial Private Sub OnYlePriceList_IDChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Nimi2 As String
            Get
                Return _Nimi2
            End Get
            Set
                OnNimi2Changing(value)
                ReportPropertyChanging("Nimi2")
                ' False means Nothing throws after ReportPropertyChanging has run, leaving _Nimi2
                ' unchanged. This is the same pattern as Ryhma.
                _Nimi2 = StructuralObject.SetValidValue(value, False, "Nimi2")
                ReportPropertyChanged("Nimi2")
                OnNimi2Changed()
            End Set
        End Property
        ''' <summary>
        ''' Nothing on an object built with New until assigned.
        ''' </summary>
        Private _Nimi2 As String
        Partial Private Sub OnNimi2Changing(value As String)
        End Sub
        Partial Private Sub OnNimi2Changed()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property RowCode As String
            Get
                Return _RowCode
            End Get
            Set
                OnRowCodeChanging(value)
                ReportPropertyChanging("RowCode")
                ' RowCode is required. A Nothing assignment throws, but the setter does not check
                ' that the value is unique across rows.
                _RowCode = StructuralObject.SetValidValue(value, False, "RowCode")
                ReportPropertyChanged("RowCode")
                OnRowCodeChanged()
            End Set
        End Property
        ''' <summary>
        ''' Nothing on an object built with New until assigned.
        ''' </summary>
        Private _RowCode As String
        Partial Private Sub OnRowCodeChanging(value As String)
        End Sub
        Partial Private Sub OnRowCodeChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Source As Short
            Get
                Return _Source
            End Get
            Set
                OnSourceChanging(value)
                ReportPropertyChanging("Source")
                ' Source is a required Short. No set of allowed values is checked here.
                _Source = StructuralObject.SetValidValue(value, "Source")
                ReportPropertyChanged("Source")
                OnSourceChanged()
            End Set
        End Property
        ''' <summary>
        ''' Defaults to 0 for an object made with New.
        ''' </summary>
        Private _Source As Short
        Partial Private Sub OnSourceChanging(value As Short)
        End Sub
        Partial Private Sub OnSourceChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Weblink As String
            Get
                Return _Weblink
            End Get
            Set
                OnWeblinkChanging(value)
                ReportPropertyChanging("Weblink")
                ' Weblink is required, so it must be non-Nothing. No format check is made on the
                ' text.
                _Weblink = StructuralObject.SetValidValue(value, False, "Weblink")
                ReportPropertyChanged("Weblink")
                OnWeblinkChanged()
            End Set
        End Property
        ''' <summary>
        ''' Nothing on an object built with New until assigned.
        ''' </summary>
        Private _Weblink As String
        Partial Private Sub OnWeblinkChanging(value As String)
        End Sub
        Partial Private Sub OnWeblinkChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property ContractArea As String
            Get
                Return _ContractArea
            End Get
            Set
                OnContractAreaChanging(value)
                ReportPropertyChanging("ContractArea")
                ' A required string, so Nothing throws with the same partial-report effect
                ' described for Ryhma.
                _ContractArea = StructuralObject.SetValidValue(value, False, "ContractArea")
                ReportPropertyChanged("ContractArea")
                OnContractAreaChanged()
            End Set
        End Property
        ''' <summary>
        ''' Nothing on an object built with New until assigned.
        ''' </summary>
        Private _ContractArea As String
        Partial Private Sub OnContractAreaChanging(value As String)
        End Sub
        Partial Private Sub OnContractAreaChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property ContractCategory As Short
            Get
                Return _ContractCategory
            End Get
            Set
                OnContractCategoryChanging(value)
                ReportPropertyChanging("ContractCategory")
                ' Any Short value is stored. The setter does not relate ContractCategory to
                ' ContractArea.
                _ContractCategory = StructuralObject.SetValidValue(value, "ContractCategory")
                ReportPropertyChanged("ContractCategory")
                OnContractCategoryChanged()
            End Set
        End Property
        ''' <summary>
        ''' Defaults to 0 for an object made with New.
        ''' </summary>
        Private _ContractCategory As Short
        Partial Private Sub OnContractCategoryChanging(value As Short)
        End Sub
        Partial Private Sub OnContractCategoryChanged()
        End Sub

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property PriceSource As Short
            Get
                Return _PriceSource
            End Get
            Set
                OnPriceSourceChanging(value)
                ReportPropertyChanging("PriceSource")
                ' PriceSource is a required Short from the factory. Like Source, no allowed set of
                ' values is enforced here.
                _PriceSource = StructuralObject.SetValidValue(value, "PriceSource")
                ReportPropertyChanged("PriceSource")
                OnPriceSourceChanged()
            End Set
        End Property
        ''' <summary>
        ''' Defaults to 0 for an object made with New, and this is the last scalar field of the
        ''' entity.
        ''' </summary>
        Private _PriceSource As Short
        Partial Private Sub OnPriceSourceChanging(value As Short)
        End Sub
        Partial Private Sub OnPriceSourceChanged()
        End Sub

#End Region

#Region "Navigation Properties"

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute(), Global.System.Xml.Serialization.SoapIgnoreAttribute(), Global.System.Runtime.Serialization.DataMemberAttribute(), Global.System.Data.Objects.DataClasses.EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "Component1Resource1", "Component1")>
        Public Property Component1 As Component1
            Get
                ' Looks up the EntityReference for the Component1Resource1 relationship and
                ' returns its Value. That is Nothing when no Component1 is attached or loaded, so
                ' callers must check before using it.
                Return DirectCast(Me, Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Component1)("TCMBudgetModel.Component1Resource1", "Component1").Value
            End Get
            Set
                ' Assigning through the reference's Value creates or replaces the relationship.
                ' Assigning Nothing removes it. XmlIgnore and SoapIgnore keep this property out of
                ' XML and SOAP output, while DataMember keeps it in data contract serialization.
                DirectCast(Me, Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Component1)("TCMBudgetModel.Component1Resource1", "Component1").Value = Value
            End Set
        End Property

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(False), Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Component1Reference As Global.System.Data.Objects.DataClasses.EntityReference(Of Component1)
            Get
                ' Returns the EntityReference itself rather than the entity, which gives callers
                ' access to the reference's own members such as Load and IsLoaded.
                Return DirectCast(Me, Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Component1)("TCMBudgetModel.Component1Resource1", "Component1")
            End Get
            Set
                ' A Nothing value is ignored, so the existing reference stays in place rather than
                ' being cleared.
                If (Not (value) Is Nothing) Then
                    ' InitializeRelatedReference hands an existing EntityReference object to the
                    ' relationship manager under the same relationship and role names used by the
                    ' getter. Those strings must stay identical in all four places.
                    DirectCast(Me, Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Component1)("TCMBudgetModel.Component1Resource1", "Component1", value)
                End If
            End Set
        End Property

        ''' <summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute(), Global.System.Xml.Serialization.SoapIgnoreAttribute(), Global.System.Runtime.Serialization.DataMemberAttribute(), Global.System.Data.Objects.DataClasses.EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "Resource1LetterConnect", "LetterConnect")>
        Public Property LetterConnects As Global.System.Data.Objects.DataClasses.EntityCollection(Of LetterConnect)
            Get
                ' Returns the EntityCollection for Resource1LetterConnect. Adding or removing
                ' LetterConnect items in it creates or removes relationships instead of copying
                ' data.
                Return DirectCast(Me, Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of LetterConnect)("TCMBudgetModel.Resource1LetterConnect", "LetterConnect")
            End Get
            Set
                ' As with Component1Reference, a Nothing value is ignored and the current
                ' collection stays.
                If (Not (value) Is Nothing) Then
                    ' Passes an existing collection to the relationship manager under the names
                    ' the getter uses. Changing either string on only one side would make the
                    ' getter and setter use different relationships.
                    DirectCast(Me, Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of LetterConnect)("TCMBudgetModel.Resource1LetterConnect", "LetterConnect", value)
                End If
            End Set
        End Property

#End Region

    End Class

End Namespace
