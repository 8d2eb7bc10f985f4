Namespace My.Resources

    ''' <summary>
    ''' The validation messages of the client entities (BusStrings.resx).
    ''' </summary>
    Friend Class BusStrings

        ''' <summary>
        ''' Holds the ResourceManager once it has been created, so every later lookup reuses the
        ''' same instance instead of loading the resources again.
        ''' </summary>
        Private Shared resourceMan As Global.System.Resources.ResourceManager

        ''' <summary>
        ''' Creates the manager on first use and returns the cached one after that.
        ''' </summary>
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    ' The base name must match the manifest name of the embedded resource file in
                    ' this assembly. If it does not, a lookup fails when the resources are
                    ' searched, not when the manager is constructed.
                    resourceMan = New Global.System.Resources.ResourceManager("Selranix.QuantityBrowser.BusStrings", GetType(BusStrings).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        ''' <summary>
        ''' While this stays Nothing, ResourceManager uses the current UI culture of the calling
        ''' thread for each lookup.
        ''' </summary>
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo

        ''' <summary>
        ''' Every property below goes through here. ResourceManager.GetString returns Nothing for a
        ''' key that is not in the resources.
        ''' </summary>
        Private Shared Function GetString(ByVal vName As String) As String
            Return ResourceManager.GetString(vName, Culture)
        End Function

        Friend Shared ReadOnly Property String1() As String
            Get
                ' Each key is a literal copy of the property name. Renaming a resource entry
                ' without changing the matching string makes that property return Nothing.
                Return GetString("String1")
            End Get
        End Property

        Friend Shared ReadOnly Property String2() As String
            Get
                Return GetString("String2")
            End Get
        End Property

        Friend Shared ReadOnly Property String3() As String
            Get
                Return GetString("String3")
            End Get
        End Property

        Friend Shared ReadOnly Property String4() As String
            Get
                Return GetString("String4")
            End Get
        End Property

        Friend Shared ReadOnly Property String5() As String
            Get
                Return GetString("String5")
            End Get
        End Property

        ''' <summary>
        ''' The four date edit messages are separate keys, so each can be translated on its own.
        ''' </summary>
        Friend Shared ReadOnly Property ProcurementLetter_DateEditError1() As String
            Get
                Return GetString("ProcurementLetter_DateEditError1")
            End Get
        End Property

        Friend Shared ReadOnly Property ProcurementLetter_DateEditError2() As String
            Get
                Return GetString("ProcurementLetter_DateEditError2")
            End Get
        End Property

        Friend Shared ReadOnly Property ProcurementLetter_DateEditError3() As String
            Get
                Return GetString("ProcurementLetter_DateEditError3")
            End Get
        End Property

        Friend Shared ReadOnly Property ProcurementLetter_DateEditError4() As String
            Get
                Return GetString("ProcurementLetter_DateEditError4")
            End Get
        End Property

    End Class
End Namespace
