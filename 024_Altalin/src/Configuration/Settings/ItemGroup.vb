' Groups named settings under one key, reports its child count through ToString, and can check
' that required children exist with the expected types.
Namespace Configuration.Settings
Public Class ItemGroup
    Inherits ItemCollection
    Friend Sub New(ByVal Key As String, ByVal ParentPath As String, ByVal ParentType As String, ByVal Value As String)
        MyBase.New(Key, ParentPath, ParentType, Value)
    End Sub

#Region "Public Methods"
    Public Overrides Function ToString() As String
        ' Gives for example "Colors = Group(3)", or "Group(empty)" when there are no children.
        If oItems.Count = 0 Then
            Return Key & " = " & "Group(empty)"
        Else
            Return Key & " = " & "Group(" & oItems.Count & ")"
        End If
    End Function

    ''' <summary>
    ''' Criteria is a "?"-separated list of key|type entries, and each entry needs both parts.
    ''' "Width|integer?Title|string" passes only if Width is an IntegerItem and Title a StringItem.
    ''' Type names are compared in lower case, any unlisted type name fails, and the first failing
    ''' entry returns False. An empty Criteria yields one empty key, which ContainsItem rejects, so
    ''' the result is False.
    ''' </summary>
    Public Function Validate(ByVal Criteria As String) As Boolean
        For Each sCriteria As String In Criteria.Split("?"c)
            Dim as_sCriteria() As String = sCriteria.Split("|"c)
            If Not ContainsItem(as_sCriteria(0), False) Then
                Return False
            End If
            Dim oItem As Item = GetItem(as_sCriteria(0), False)
            Select Case as_sCriteria(1).ToLower
                Case "boolean"
                    If Not TypeOf oItem Is BooleanItem Then
                        Return False
                    End If
                Case "double"
                    If Not TypeOf oItem Is DoubleItem Then
                        Return False
                    End If
                Case "integer"
                    If Not TypeOf oItem Is IntegerItem Then
                        Return False
                    End If
                Case "group"
                    If Not TypeOf oItem Is ItemGroup Then
                        Return False
                    End If
                Case "list"
                    If Not TypeOf oItem Is ItemList Then
                        Return False
                    End If
                Case "rgb"
                    If Not TypeOf oItem Is RGBItem Then
                        Return False
                    End If
                Case "string"
                    If Not TypeOf oItem Is StringItem Then
                        Return False
                    End If
                Case Else
                    Return False
            End Select
        Next
        Return True
    End Function
#End Region
End Class
End Namespace
