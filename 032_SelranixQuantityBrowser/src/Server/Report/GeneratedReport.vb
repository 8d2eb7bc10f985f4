Imports System.ServiceModel.DomainServices.Client
Imports System.Runtime.Serialization

Namespace Server.Report

    ''' <summary>
    ''' As a ComplexObject it has no key or identity of its own, and the DataContract namespace is
    ''' the name the serializer uses for this type.
    ''' </summary>
    <DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Report")>
    Public NotInheritable Class GeneratedReport
        Inherits ComplexObject

        Private _reportContent() As Byte

        <DataMember()>
        Public Property ReportContent As Byte()
            Get
                Return Me._reportContent
            End Get
            Set(ByVal value As Byte())
                ' Object.Equals compares arrays by reference, so a new array with identical bytes
                ' still raises change notifications.
                If (Object.Equals(Me._reportContent, value) = False) Then
                    ' Changing is raised while the old value is still in place, and the field is
                    ' assigned only after ValidateProperty returns.
                    Me.RaiseDataMemberChanging("ReportContent")
                    Me.ValidateProperty("ReportContent", value)
                    Me._reportContent = value
                    Me.RaiseDataMemberChanged("ReportContent")
                End If
            End Set
        End Property

    End Class

End Namespace
