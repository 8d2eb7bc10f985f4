' Base for settings objects that turn themselves into a stream and back, offering
' DataContractSerializer helpers that subclasses can use to implement GetSettingsStream and
' ApplySettings.
Imports System.Runtime.Serialization

Public MustInherit Class SBSettingsBase
   Protected Shared Function SerializeObjectToStream(Of T)(ByVal o As T) As System.IO.Stream


      ' Uses the runtime type of o rather than T, so a derived instance keeps its own members; the
      ' stream is rewound so it can be read at once.
      Dim vSerializer As New DataContractSerializer(o.GetType())

      Dim vStream As New IO.MemoryStream
      vSerializer.WriteObject(vStream, o)
      vStream.Position = 0

      Return vStream

   End Function

   Public MustOverride Function GetSettingsStream() As System.IO.Stream

   Public MustOverride Sub ApplySettings(ByVal stream As System.IO.Stream)
   Protected Shared Function DeSerializeStreamToObject(Of T)(ByVal stream As System.IO.Stream) As T


      Dim vSerializer As New DataContractSerializer(GetType(T))
      Return DirectCast(vSerializer.ReadObject(stream), T)


   End Function
End Class
