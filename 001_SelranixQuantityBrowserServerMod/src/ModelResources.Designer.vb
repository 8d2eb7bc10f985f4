Option Strict On
Option Explicit On

'''<summary>
'''  A strongly-typed resource class, for looking up localized strings, etc.
'''</summary>
Public Class ModelResources

    Private Shared resourceMan As Global.System.Resources.ResourceManager

    Private Shared resourceCulture As Global.System.Globalization.CultureInfo

    Friend Sub New()
        MyBase.New()
    End Sub

    '''<summary>
    '''  Returns the cached ResourceManager instance used by this class.
    '''</summary>
    Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                resourceMan = New Global.System.Resources.ResourceManager("Selranix.QuantityBrowser.Server.Model.ModelResources", GetType(ModelResources).Assembly)
            End If
            Return resourceMan
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Validation Failed: Value is too large.
    '''</summary>
    Public Shared ReadOnly Property VALIDATIONTEST() As String
        Get
            Return ResourceManager.GetString("VALIDATIONTEST", resourceCulture)
        End Get
    End Property
End Class
