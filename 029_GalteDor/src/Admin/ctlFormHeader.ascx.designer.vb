Option Strict On
Option Explicit On


Namespace Admin
Partial Public Class ctlFormHeader
End Class
End Namespace
