' Central hub for the model layer: it owns one library dictionary and one project dictionary, both
' built with a back-reference to this manager, and exposes change events that code in the same
' assembly fires through the Friend Raise methods. Template calls split by direction: adds and
' removes always go to the default library, which is created on demand, while lookups go to the
' library dictionary as a whole. Instance removal walks every project in turn, and child-component
' lookup first resolves the parent building element template and then asks it for the child.
Imports Altalin.Models.Project
Imports Altalin.Models.Library

Imports System


Namespace Models
    Public Class ModelManager

        ''' <summary>
        ''' Both dictionaries receive this manager at construction; the properties below return
        ''' these same field instances, so callers share them with the manager.
        ''' </summary>
        Private oLibraryModels As New LibraryModelDictionary(Me)
        Private oProjectModels As New ProjectModelDictionary(Me)

#Region "Events"

        Public Event DefaultLibraryChanged(Source As ModelManager, e As LibraryModelEventArgs)
        Public Event LibraryAdded(Source As ModelManager, e As LibraryModelEventArgs)
        Public Event LibraryRemoved(Source As ModelManager, e As LibraryModelEventArgs)
        Public Event ProjectAdded(Source As ModelManager, e As ProjectModelEventArgs)
        Public Event ProjectRemoved(Source As ModelManager, e As ProjectModelEventArgs)

        Public Event TemplateChanged(Source As ModelManager, e As TemplateChangeEventArgs)
        Public Event TemplateAdded(Source As ModelManager, e As TemplateEventArgs)

#End Region

#Region "Raise events"

        ''' <summary>
        ''' The Raise methods are Friend, so only code in this assembly can fire the public events;
        ''' each wraps the key in a new event-args object and passes Me as the source.
        ''' </summary>
        Friend Sub RaiseDefaultLibraryChanged(Key As String)
            RaiseEvent DefaultLibraryChanged(Me, New LibraryModelEventArgs(Key))
        End Sub
        Friend Sub RaiseLibraryAdded(Key As String)
            RaiseEvent LibraryAdded(Me, New LibraryModelEventArgs(Key))
        End Sub
        Friend Sub RaiseLibraryRemoved(Key As String)
            RaiseEvent LibraryRemoved(Me, New LibraryModelEventArgs(Key))
        End Sub
        Friend Sub RaiseProjectAdded(Key As String)
            RaiseEvent ProjectAdded(Me, New ProjectModelEventArgs(Key))
        End Sub
        Friend Sub RaiseProjectRemoved(Key As String)
            RaiseEvent ProjectRemoved(Me, New ProjectModelEventArgs(Key))
        End Sub
        ''' <summary>
        ''' Template events take an args object already built by the caller and forward it
        ''' unchanged.
        ''' </summary>
        Friend Sub RaiseTemplateChanged(e As TemplateChangeEventArgs)
            RaiseEvent TemplateChanged(Me, e)
        End Sub

        Friend Sub RaiseTemplateAdded(e As TemplateEventArgs)
            RaiseEvent TemplateAdded(Me, e)
        End Sub


#End Region

#Region "Library Models"

        Public ReadOnly Property LibraryDictionary() As LibraryModelDictionary
            Get
                Return oLibraryModels
            End Get
        End Property

        ''' <summary>
        ''' Reading this property can change state: if the dictionary reports no default, a new
        ''' empty LibraryModel is added and the default is read again. Every template add or remove
        ''' below goes through here and may therefore create that library.
        ''' </summary>
        Public ReadOnly Property DefaultLibrary() As LibraryModel
            Get
                If LibraryDictionary.DefaultLibrary Is Nothing Then
                    LibraryDictionary.Add(New LibraryModel)
                End If
                Return LibraryDictionary.DefaultLibrary
            End Get
        End Property

        ''' <summary>
        ''' Count is converted implicitly to Boolean, so any non-zero count gives True: 3 libraries
        ''' gives True, 0 gives False.
        ''' </summary>
        Public ReadOnly Property ContainsLibraries As Boolean
            Get
                Return oLibraryModels.Count
            End Get
        End Property

#End Region

#Region "Project Models"


        Public ReadOnly Property ProjectDictionary() As ProjectModelDictionary
            Get
                Return oProjectModels
            End Get
        End Property

        ''' <summary>
        ''' Same implicit Count-to-Boolean conversion as ContainsLibraries.
        ''' </summary>
        Public ReadOnly Property ContainsProjects As Boolean
            Get
                Return oProjectModels.Count
            End Get
        End Property

#End Region

#Region "Templates"

        ''' <summary>
        ''' Adds land only in the default library, even when other libraries exist; the result is
        ''' whatever the template dictionary's Add reports.
        ''' </summary>
        Public Function AddBuildingElementTemplate(ByRef TheTemplate As BuildingElementTemplate) As Boolean
            Return DefaultLibrary.BuildingElementTemplateDictionary.Add(TheTemplate)
        End Function

        Public Function RemoveBuildingElementTemplate(ByRef TheTemplate As BuildingElementTemplate) As Boolean
            Return DefaultLibrary.BuildingElementTemplateDictionary.Remove(TheTemplate)
        End Function

        Public Function GetBuildingElementTemplate(ByRef TemplateReference As TemplateReference) As BuildingElementTemplate
            Return oLibraryModels.GetBuildingElementTemplate(TemplateReference)
        End Function

        Public Function GetBuildingElementTemplateCollection() As BuildingElementTemplateCollection
            Return oLibraryModels.GetBuildingElementTemplateCollection
        End Function

        ''' <summary>
        ''' Returns the number of projects that reported a removal, not the number of instances
        ''' removed: with three projects of which two return True, the result is 2. Only a non-null
        ''' code reference of BuildingElement type reaches the projects; anything else returns 0 at
        ''' once.
        ''' </summary>
        Public Function RemoveBuildingElementInstances(ByRef TemplateReference As TemplateReference) As Integer
            Dim res As Integer = 0
            If TemplateReference Is Nothing Then
                Return 0
            End If

            If Not TemplateReference.IsCodeReference Then
                Return 0
            End If

            If (TemplateReference.Type <> Enumerations.TemplateType.BuildingElement) Then
                Return 0
            End If

            For Each project As ProjectModel In ProjectDictionary.Values
                If project.RemoveBuildingElementInstance(TemplateReference) Then
                    res += 1
                End If
            Next

            Return res
        End Function

        Public Function AddComponentTemplate(ByRef TheTemplate As ComponentTemplate) As Boolean
            Return DefaultLibrary.ComponentTemplateDictionary.Add(TheTemplate)
        End Function

        Public Function RemoveComponentTemplate(ByRef TheTemplate As ComponentTemplate) As Boolean
            Return DefaultLibrary.ComponentTemplateDictionary.Remove(TheTemplate)
        End Function

        Public Function GetComponentTemplate(ByRef TemplateReference As TemplateReference) As ComponentTemplate
            Return oLibraryModels.GetComponentTemplate(TemplateReference)
        End Function

        Public Function GetComponentTemplateCollection() As ComponentTemplateCollection
            Return oLibraryModels.GetComponentTemplateCollection
        End Function

        ''' <summary>
        ''' Mirrors RemoveBuildingElementInstances for Component references, counting projects that
        ''' report a removal.
        ''' </summary>
        Public Function RemoveComponentInstances(ByRef TemplateReference As TemplateReference) As Integer
            Dim res As Integer = 0
            If TemplateReference Is Nothing Then
                Return 0
            End If

            If Not TemplateReference.IsCodeReference Then
                Return 0
            End If

            If (TemplateReference.Type <> Enumerations.TemplateType.Component) Then
                Return 0
            End If

            For Each project As ProjectModel In ProjectDictionary.Values
                If project.RemoveComponentInstance(TemplateReference) Then
                    res += 1
                End If
            Next

            Return res
        End Function

        ''' <summary>
        ''' The lookup rebuilds a BuildingElement reference from the child's parent code and parent
        ''' ID, finds that parent template, and asks it for the child; a wrong type or a missing
        ''' parent gives Nothing.
        ''' </summary>
        Public Function GetChildComponentTemplate(ByRef TemplateReference As TemplateReference) As ChildComponentTemplate
            If TemplateReference.Type <> Enumerations.TemplateType.ChildComponent Then Return Nothing
            Dim bet As BuildingElementTemplate = GetBuildingElementTemplate(
                             New TemplateReference(Enumerations.TemplateType.BuildingElement,
                             TemplateReference.ParentTemplateCode,
                             TemplateReference.ParentTemplateID))
            If bet Is Nothing Then Return Nothing
            Return bet.GetChildComponentTemplate(TemplateReference)

        End Function

        Public Function GetItemTemplate(ByRef TemplateReference As TemplateReference) As ItemTemplate

            ' Item and ChildItem references are both resolved by TemplateCode in each library's
            ' item dictionary; any other type gives Nothing.
            If TemplateReference.Type <> Enumerations.TemplateType.Item And
                TemplateReference.Type <> Enumerations.TemplateType.ChildItem Then Return Nothing


            If TemplateReference.IsLibraryReference Then  'This check is done only to accelerate code. It is not really needed
                ' A library reference is answered from that one library only: a missing library
                ' key or template code returns Nothing right away instead of falling through to
                ' the search of all libraries.
                If oLibraryModels.ContainsKey(TemplateReference.LibraryKey) Then
                    Dim [lib] As LibraryModel = oLibraryModels(TemplateReference.LibraryKey)
                    If [lib].ItemTemplateDictionary.ContainsKey(TemplateReference.TemplateCode) Then
                        Return [lib].ItemTemplateDictionary(TemplateReference.TemplateCode)
                    Else : Return Nothing
                    End If
                Else : Return Nothing
                End If
            End If


            'If it is a code reference we must search in all libraries
            For Each [lib] As LibraryModel In oLibraryModels.Values
                ' For code references the first library in the dictionary's enumeration order that
                ' holds the code wins, so a code present in two libraries resolves to whichever is
                ' enumerated first.
                If [lib].ItemTemplateDictionary.ContainsKey(TemplateReference.TemplateCode) Then
                    Return [lib].ItemTemplateDictionary(TemplateReference.TemplateCode)
                End If
            Next

            Return Nothing

        End Function


#End Region

    End Class
End Namespace
