Namespace QuariRex

''' <summary>
''' The type codes SBWebYle.YLEFormatN and YLEFormatSQLN take: 3 converts to Integer, 5 to Double.
''' </summary>
Public Enum enuBDataType As Integer
    pnuInteger = 3
    pnuDouble = 5
End Enum

''' <summary>
''' The program mode handed to selranix.common.clsBProject.SuoritaPoistaProjektiTarjousLaskennasta.
''' The administrator's delete is no program's own mode, so the project is taken off whichever
''' calculations hold it.
''' </summary>
Public Enum pnuOikeudet As Integer
    yleAdminDelete = 0
End Enum

End Namespace

Namespace QuariRex

''' <summary>Values of the new project's settings that addProject fills (ProjektiRow): a yes/no stored as -1/0.</summary>
Public Enum pnuBooleanBittiTaulunTyyppi As Short
    pniBooleanEiTaulu = 0
    pniBooleanKyllaTaulu = -1
End Enum

''' <summary>Whether the project shows the resource factor; a new project does not.</summary>
Public Enum pnuBooleanPskBittiTaulunTyyppi As Short
    pniBooleanEiCheckOikeusKanta = 0
End Enum

''' <summary>Whether the project is the company's own project; a new project is not.</summary>
Public Enum pnuOmakohdeTyyppi As Short
    pniOmakohdeTyyppiEi = 0
End Enum

''' <summary>The user interface setting a project made by the service starts with: none of the optional tabs.</summary>
Public Enum pnuKayttoliittymaAsetus As Integer
    yleKPPlus = 0
End Enum

End Namespace
