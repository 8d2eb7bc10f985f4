''' <summary>
''' Declares an empty public class that holds no members or behaviour.
''' </summary>
Public Class SBTemp

End Class
