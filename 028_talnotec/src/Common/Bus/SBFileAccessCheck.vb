' Checks that a path is well formed and then probes access rights before a file or directory
' operation, reporting why it was refused through the caller's SBErr. Each Can* check first runs
' FileNameCheck or DirectoryNameCheck, and only a path that passes reaches an SBFileAccess probe.
' The probe's results are tested in a fixed order: the requested right, then any probe error, then
' whether the target exists, then a general no-access message. Directory checks strip trailing
' backslashes before probing, but messages quote the path as given.
Namespace Common.Bus
Public Class SBFileAccessCheck

	Public Shared Function FileNameCheck(ByVal vPath As String, ByRef vSBErr As SBErr) As Boolean

		Dim lRet As Boolean
		Dim lFile As New SBFile
		If lFile.IsValidFileName(vPath, True) Then
			lRet = True
		Else
			' The validator's own error is copied into vSBErr, so the caller sees the exact reason
			' the name was rejected rather than a general message.
			vSBErr.SetError(lFile.SBErr)
			lRet = False
		End If
		lFile = Nothing
		Return lRet
	End Function

	Public Shared Function DirectoryNameCheck(ByVal vPath As String, ByRef vSBErr As SBErr) As Boolean

		Dim lRet As Boolean
		Dim lFile As New SBFile
		If lFile.IsValidDirectoryName(vPath) Then
			lRet = True
		Else
			' As with file names, the validator's own error is copied into vSBErr.
			vSBErr.SetError(lFile.SBErr)
			lRet = False
		End If
		lFile = Nothing
		Return lRet
	End Function

	Public Shared Function CanReadFile(ByVal vPath As String, ByRef vSBErr As SBErr) As Boolean

		Dim lRet As Boolean = False
		If FileNameCheck(vPath, vSBErr) = True Then

			Dim lSBFileAccess As New SBFileAccess(vPath)

			' Select Case True runs only the first case that is true, so order decides the
			' outcome. A readable file returns True even if HasError is also set, and the
			' existence test only runs when there was no probe error.
			Select Case True
				Case lSBFileAccess.CanRead = True
					lRet = True
				Case lSBFileAccess.HasError
					vSBErr.SetError(lSBFileAccess.SBErr)
				' A missing file is reported as enuFileNotExist rather than falling through to the
				' general access-rights message.
				Case Not lSBFileAccess.HasFile()
					vSBErr.SetError(SBErr.TalnotecErrors.enuFileNotExist, String.Format(My.Resources.UIString.FileNotExist, vPath))
				Case Else
					vSBErr.SetError(SBErr.TalnotecErrors.enuGeneralError, String.Format(My.Resources.UIString.FileNoAccessRights, vPath))
			End Select

			lSBFileAccess = Nothing
		Else
			' vSBErr was already filled by FileNameCheck, so nothing more is recorded here.
			lRet = False
		End If
		Return lRet
	End Function

	Public Shared Function CanWriteFile(ByVal vPath As String, ByRef vSBErr As SBErr) As Boolean
		Dim lRet As Boolean = False
		If FileNameCheck(vPath, vSBErr) = True Then

			Dim lSBFileAccess As New SBFileAccess(vPath)

			Select Case True
				Case lSBFileAccess.CanWrite = True
					lRet = True
				Case lSBFileAccess.HasError
					vSBErr.SetError(lSBFileAccess.SBErr)
				Case Not lSBFileAccess.HasFile()
					vSBErr.SetError(SBErr.TalnotecErrors.enuFileNotExist, String.Format(My.Resources.UIString.FileNotExist, vPath))
				Case Else
					vSBErr.SetError(SBErr.TalnotecErrors.enuGeneralError, String.Format(My.Resources.UIString.FileNoAccessRights, vPath))
			End Select

			lSBFileAccess = Nothing
		Else
			lRet = False
		End If
		Return lRet

	End Function

	Public Shared Function CanCreateFile(ByVal vPath As String, ByRef vSBErr As SBErr) As Boolean

		Dim lRet As Boolean = False
		If FileNameCheck(vPath, vSBErr) = True Then

			Dim lSBFileAccess As New SBFileAccess(vPath)

			' There is no existence case because the file being created need not exist yet. Any
			' refusal without a probe error gets the access-rights message.
			Select Case True
				Case lSBFileAccess.CanCreateFile = True
					lRet = True
				Case lSBFileAccess.HasError
					vSBErr.SetError(lSBFileAccess.SBErr)
				Case Else
					vSBErr.SetError(SBErr.TalnotecErrors.enuGeneralError, String.Format(My.Resources.UIString.FileNoAccessRights, vPath))
			End Select

			lSBFileAccess = Nothing
		Else
			lRet = False
		End If
		Return lRet
	End Function

	Public Shared Function CanDeleteFile(ByVal vPath As String, ByRef vSBErr As SBErr) As Boolean

		Dim lRet As Boolean = False
		If FileNameCheck(vPath, vSBErr) = True Then

			Dim lSBFileAccess As New SBFileAccess(vPath)

			Select Case True
				Case lSBFileAccess.CanDelete = True
					lRet = True
				Case lSBFileAccess.HasError
					vSBErr.SetError(lSBFileAccess.SBErr)
				Case Not lSBFileAccess.HasFile()
					vSBErr.SetError(SBErr.TalnotecErrors.enuFileNotExist, String.Format(My.Resources.UIString.FileNotExist, vPath))
				Case Else
					vSBErr.SetError(SBErr.TalnotecErrors.enuGeneralError, String.Format(My.Resources.UIString.FileNoAccessRights, vPath))
			End Select

			lSBFileAccess = Nothing
		Else
			lRet = False
		End If
		Return lRet
	End Function

	Public Shared Function CanDeleteDirectory(ByVal vPath As String, ByRef vSBErr As SBErr) As Boolean

		Dim lRet As Boolean = False
		If DirectoryNameCheck(vPath, vSBErr) = True Then

			' The probe gets the trimmed path, so "C:\Data\" is probed as "C:\Data". The messages
			' below still show the caller's untrimmed vPath.
			Dim lSBFileAccess As New SBFileAccess(TrimPathEnd(vPath))

			Select Case True
				Case lSBFileAccess.CanDelete = True
					lRet = True
				Case lSBFileAccess.HasError
					vSBErr.SetError(lSBFileAccess.SBErr)
				Case Not lSBFileAccess.HasFile()
					vSBErr.SetError(SBErr.TalnotecErrors.enuFileNotExist, String.Format(My.Resources.UIString.DirectoryNotExist, vPath))
				Case Else
					vSBErr.SetError(SBErr.TalnotecErrors.enuGeneralError, String.Format(My.Resources.UIString.DirectoryNoAccessRights, vPath))
			End Select

			lSBFileAccess = Nothing
		Else
			lRet = False
		End If
		Return lRet
	End Function

	Public Shared Function CanCreateDirectory(ByVal vPath As String, ByRef vSBErr As SBErr) As Boolean
		Dim lRet As Boolean = False
		If DirectoryNameCheck(vPath, vSBErr) = True Then

			Dim lSBFileAccess As New SBFileAccess(TrimPathEnd(vPath))

			Select Case True
				' Creating a directory reuses the CanCreateFile probe on the trimmed path; there
				' is no separate directory-creation test.
				Case lSBFileAccess.CanCreateFile = True

					lRet = True
				Case lSBFileAccess.HasError
					vSBErr.SetError(lSBFileAccess.SBErr)
				Case Else
					vSBErr.SetError(SBErr.TalnotecErrors.enuGeneralError, String.Format(My.Resources.UIString.DirectoryNoAccessRights, vPath))
			End Select

			lSBFileAccess = Nothing
		Else
			lRet = False
		End If
		Return lRet
	End Function

	Private Shared Function TrimPathEnd(ByVal vPath As String) As String

		' TrimEnd removes every trailing backslash, not just one. "C:\Data\\" becomes "C:\Data",
		' and a root such as "C:\" becomes "C:".
		Return vPath.TrimEnd("\"c)

	End Function

End Class
End Namespace
