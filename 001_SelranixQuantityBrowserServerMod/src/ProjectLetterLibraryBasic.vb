' A flat record for one project letter library: its own ID as key, the owning project ID, a name,
' a type number and a quantity sum level. Each is a plain property over a private field with no
' validation. The Display Order values 0 to 4 fix the order in which tools that read data
' annotations lay out these members.
Imports System.ComponentModel.DataAnnotations

Public Class ProjectLetterLibraryBasic
    Private _ProjectLetterLibraryID As Integer
    Private _ProjectID As Integer
    Private _Name As String
    Private _LetterLibraryType As Short
    Private _QuantitySumLevel As Short

    <Display(Order:=0)>
    <Key()>
    Public Property ProjectLetterLibraryID() As Integer
        Get
            Return _ProjectLetterLibraryID
        End Get
        Set(value As Integer)
            _ProjectLetterLibraryID = value
        End Set
    End Property

    <Display(Order:=1)>
    Public Property ProjectID() As Integer
        Get
            Return _ProjectID
        End Get
        Set(value As Integer)
            _ProjectID = value
        End Set
    End Property

    <Display(Order:=2)>
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(value As String)
            _Name = value
        End Set
    End Property

    <Display(Order:=3)>
    Public Property LetterLibraryType() As Short
        Get
            Return _LetterLibraryType
        End Get
        Set(value As Short)
            _LetterLibraryType = value
        End Set
    End Property

    ''' <summary>
    ''' QuantitySumLevel is a raw Short, and no range is enforced here.
    ''' </summary>
    <Display(Order:=4)>
    Public Property QuantitySumLevel() As Short
        Get
            Return _QuantitySumLevel
        End Get
        Set(value As Short)
            _QuantitySumLevel = value
        End Set
    End Property

End Class
