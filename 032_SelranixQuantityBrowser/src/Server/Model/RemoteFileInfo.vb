' Wraps a file's bytes and extension as a complex object, a value nested in other data with no key
' or identity of its own. Both setters run the changing, validate, store, changed sequence.
Imports System.Runtime.Serialization
Imports System.ServiceModel.DomainServices.Client

Namespace Server.Model
<DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")>
Public NotInheritable Class RemoteFileInfo
    Inherits ComplexObject

#Region "Primitive Properties"

    ''' <summary>
    ''' Gets or sets the FileByteStream value.
    ''' </summary>
    <DataMember()>
    Public Property FileByteStream() As Byte()
        Get
            Return Me._fileByteStream
        End Get
        Set(ByVal value As Byte())
            ' Object.Equals on arrays compares references. A new array with identical bytes still
            ' counts as a change, while editing bytes inside the stored array raises nothing.
            If (Not Object.Equals(Me._fileByteStream, value)) Then
                Me.RaiseDataMemberChanging("FileByteStream")
                Me.ValidateProperty("FileByteStream", value)
                Me._fileByteStream = value
                Me.RaiseDataMemberChanged("FileByteStream")
            End If
        End Set
    End Property
    ''' <summary>
    ''' The array is kept by reference, not copied, so the caller and this object share the same
    ''' bytes.
    ''' </summary>
    Private _fileByteStream() As Byte

    ''' <summary>
    ''' Gets or sets the FileExtension value.
    ''' </summary>
    <DataMember()>
    Public Property FileExtension() As String
        Get
            Return Me._fileExtension
        End Get
        Set(ByVal value As String)
            If (Not String.Equals(Me._fileExtension, value)) Then
                Me.RaiseDataMemberChanging("FileExtension")
                Me.ValidateProperty("FileExtension", value)
                Me._fileExtension = value
                Me.RaiseDataMemberChanged("FileExtension")
            End If
        End Set
    End Property
    Private _fileExtension As String

#End Region

#Region "Extensibility Method Definitions"

#End Region

End Class
End Namespace
