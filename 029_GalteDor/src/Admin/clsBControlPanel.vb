' Empty placeholder class in the Admin namespace.
Namespace Admin
	Public Class clsBControlPanel
	End Class
End Namespace
