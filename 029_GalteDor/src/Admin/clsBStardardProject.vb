' Declares an empty public class in the Admin namespace with no members.
Namespace Admin
Public Class clsBStardardProject

End Class
End Namespace
