Imports Talnotec.db

''' <summary>
''' Declares no members; it holds no constants or shared values.
''' </summary>
Public Class QBWebAppConst

End Class
