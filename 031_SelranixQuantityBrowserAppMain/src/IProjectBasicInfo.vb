' Project summary exposing number, version, creation date as text, name and an owner-rights flag,
' plus a settable finished flag and its command.
Imports System.Windows.Input

Public Interface IProjectBasicInfo
    ReadOnly Property ProjectNumber() As String
    ReadOnly Property Version() As String
    ReadOnly Property CreationDate() As String
    Property IsFinished() As Boolean
    ReadOnly Property HasOwnerRights() As Boolean
    ReadOnly Property Name() As String
    ReadOnly Property SetFinishedCommand() As ICommand
End Interface
