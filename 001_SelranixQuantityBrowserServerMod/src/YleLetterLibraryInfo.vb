Imports System.ComponentModel.DataAnnotations

Public Class YleLetterLibraryInfo

    <Display(Order:=0)>
    <Key()>
    Public Property YleLetterLibraryID As Integer

    ''' <summary>
    ''' Gets or sets the letter library name.
    ''' </summary>
    ''' <value>The letter library name.</value>
    <Required(AllowEmptyStrings:=False)>
    <StringLength(50)>
    Public Property Name() As String

    ''' <summary>
    ''' Gets or sets the Yle letter library identifier.
    ''' </summary>
    ''' <value>The Yle letter library identifier.</value>
    <Required(AllowEmptyStrings:=False)>
    <StringLength(20)>
    Public Property YleLibraryID() As String

    ''' <summary>
    ''' A Boolean always has a value, so Required accepts false as well as true.
    ''' </summary>
    <Required()>
    Public Property DefaultSelect As Boolean

    ''' <summary>
    ''' Required likewise always passes for a Short, including zero.
    ''' </summary>
    <Required()>
    Public Property LetterLibraryType As Short

End Class
