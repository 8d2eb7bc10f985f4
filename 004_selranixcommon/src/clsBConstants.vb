''' <summary>
''' Holds shared constants: an enum numbered 0, 1 and 2, and string keys for project properties.
''' </summary>
Public Class clsBConstants

    Public Enum enuPaivitysTapa
        eniLisaa = 0
        eniMuuta
        eniPoista
    End Enum

    Public Class clsBConstProrectProperty

        Public Const VMY_PROJECTPROPERTY_NUMBER = "Number"
        Public Const VMY_PROJECTPROPERTY_NAME = "Name"
        Public Const VMY_PROJECTPROPERTY_ACTIVE = "Active"

    End Class

End Class
