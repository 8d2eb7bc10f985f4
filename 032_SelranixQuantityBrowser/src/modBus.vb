Imports System.ServiceModel

''' <summary>
''' Yhteinen ns. perusluokkakirjasto palvelimelle ja Silverlight-asiakkaalle
''' </summary>
Module modBus
    '''<summary>
    ''' SessionID nykyiselle sessiolle.
    ''' </summary>
    Public CurrentSessionID As String
    ''' <summary>
    ''' Nothing here means ContextFlowMessageInspector sends no header for that value.
    ''' </summary>
    Public CurrentLetterLibraryID As Integer?
    Public CurrentProjectID As Integer?

End Module
