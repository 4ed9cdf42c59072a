Public Class bsBtToDoList

	Sub New()

		' The container constructor calls this one first, so these presets also apply to instances
		' it creates.
		Name = "BtToDoList"
		Width = 90
		Height = 25
        Text = "&ToDo's"
		Try
            Image = Main.IC.BtToDoList
		Catch : End Try

	End Sub
End Class
