' Holds values per page in a two-level dictionary, keyed first by page and then by parameter name.
' Writers add or overwrite values and create a page's inner dictionary on first use. Readers get
' Nothing for any page or parameter that is absent, so a missing value and a stored Nothing look
' the same.
Imports Microsoft.VisualBasic

Public Class SessionCache

    Public Sub New()
        PageParameters = New Dictionary(Of String, Dictionary(Of String, Object))
    End Sub

    Public Property PageParameters As Dictionary(Of String, Dictionary(Of String, Object))

    ''' <summary>
    ''' Writing an existing key replaces its value instead of throwing, as a plain Dictionary.Add
    ''' would.
    ''' </summary>
    Public Sub AddPageParameter(ByVal vPageKey As String, ByVal vParameterKey As String, ByVal vParameterValue As Object)

        Dim voPageParameters As Dictionary(Of String, Object)

        If Not PageParameters.ContainsKey(vPageKey) Then
            voPageParameters = New Dictionary(Of String, Object)
            PageParameters.Add(vPageKey, voPageParameters)
        Else
            voPageParameters = PageParameters.Item(vPageKey)
        End If

        If voPageParameters.ContainsKey(vParameterKey) Then
            voPageParameters.Item(vParameterKey) = vParameterValue
        Else
            voPageParameters.Add(vParameterKey, vParameterValue)
        End If

    End Sub

    ''' <summary>
    ''' Missing pages or keys are ignored. The page's inner dictionary stays in place even after its
    ''' last key is removed.
    ''' </summary>
    Public Sub DeletePageParameter(ByVal vPageKey As String, ByVal vParameterKey As String)

        If PageParameters.ContainsKey(vPageKey) Then

            Dim voPageParams As Dictionary(Of String, Object) = PageParameters.Item(vPageKey)

            If voPageParams.ContainsKey(vParameterKey) Then
                voPageParams.Remove(vParameterKey)
            End If

        End If

    End Sub

    ''' <summary>
    ''' The stored object is converted to String by Visual Basic's implicit conversion. A missing
    ''' entry returns Nothing, and a non-string value is either converted or raises a conversion
    ''' error.
    ''' </summary>
    Public Function ReadPageParameter_String(ByVal vPageKey As String, ByVal vParameterKey As String) As String
        Return ReadPageParameter_Object(vPageKey, vParameterKey)
    End Function

    Public Function ReadPageParameter_Object(ByVal vPageKey As String, ByVal vParameterKey As String) As Object

        Dim voResult As Object = Nothing

        If PageParameters.ContainsKey(vPageKey) Then
            If PageParameters.Item(vPageKey).ContainsKey(vParameterKey) Then
                voResult = PageParameters.Item(vPageKey).Item(vParameterKey)
            End If
        End If

        Return voResult

    End Function

End Class
