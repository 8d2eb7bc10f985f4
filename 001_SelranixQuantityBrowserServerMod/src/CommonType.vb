Public Class CommonType
    Public Const VMY_TCMModel_Key As String = "TCMModel"
    Public Const VMY_TCMModel_Metadata As String = "res://*/Models.edmTCMModel.csdl|res://*/Models.edmTCMModel.ssdl|res://*/Models.edmTCMModel.msl"

    Public Const VMY_ProgramAccessLog_Key As String = "ProgramAccess"
    Public Const VMY_ProgramAccessLog_Metadata As String = "res://*/Models.edmTCMProgramAccess.csdl|res://*/Models.edmTCMProgramAccess.ssdl|res://*/Models.edmTCMProgramAccess.msl"

    ''' <summary>
    ''' This pair names the TCMBudget key and resources, not the TCMModel ones used above.
    ''' </summary>
    Public Const TEMP_VMY_TCMModel_Key As String = "TCMBudgetModel"
    Public Const TEMP_VMY_TCMModel_Metadata As String = "res://*/Models.edmTCMBudget.csdl|res://*/Models.edmTCMBudget.ssdl|res://*/Models.edmTCMBudget.msl"

    Public Const VMY_TCMSQLModel_Key As String = "TCMSQLModel"
    Public Const VMY_TCMSQLModel_Metadata As String = "res://*/Models.edmTCMSQL.csdl|res://*/Models.edmTCMSQL.ssdl|res://*/Models.edmTCMSQL.msl"

End Class
