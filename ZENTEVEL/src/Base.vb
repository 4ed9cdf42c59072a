''' <summary>
''' Each class here is a preconfigured button. Its constructor runs the base constructor first and
''' then sets the name, pixel size, caption and image, so these values replace any defaults the base
''' sets.
''' </summary>
Public Class BtZENTEVELClearinghouse : Inherits BtZentevel
    Public Sub New()
        MyBase.New()
        Name = "BtZENTEVELClearinghouse"
        Width = 90
        Height = 25
        ' The ampersand marks the next letter as the keyboard access key and is not drawn.
        ' "MPMe&di" shows as "MPMedi", with D underlined as the Alt shortcut.
        Text = "MPMe&di"
        ' Any exception while reading the image is swallowed, so the button is still created, just
        ' without a picture.
        Try : Image = Main.IC.BtClearinghouse_H : Catch : End Try
    End Sub
End Class

Public Class BtPageFirst : Inherits BtZentevel
    Public Sub New()
        MyBase.New()
        Name = "BtPageFirst"
        Width = 32
        Height = 28
        ' An empty caption makes this an icon-only button, sized 32 by 28 for the image alone.
        Text = ""
        Try
            Image = Main.IC.BtPageFirst_A
            ' The alignment is set inside the same Try, after the image. If the image lookup
            ' throws, this line is skipped and the alignment keeps its previous value.
            ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Catch
        End Try
    End Sub
End Class

Public Class BtPageLast : Inherits BtZentevel
    Public Sub New()
        MyBase.New()
        Name = "BtPageLast"
        Width = 32
        Height = 28
        Text = ""
        Try
            Image = Main.IC.BtPageLast_A
            ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Catch
        End Try
    End Sub
End Class

Public Class BtPageNext : Inherits BtZentevel
    Public Sub New()
        MyBase.New()
        Name = "BtPageNext"
        Width = 32
        Height = 28
        Text = ""
        Try
            Image = Main.IC.BtPageNext_A
            ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Catch
        End Try
    End Sub
End Class

Public Class BtPagePrev : Inherits BtZentevel
    Public Sub New()
        MyBase.New()
        Name = "BtPagePrev"
        Width = 32
        Height = 28
        Text = ""
        Try
            Image = Main.IC.BtPagePrev_A
            ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Catch
        End Try
    End Sub
End Class

Public Class BtPreview : Inherits BtZentevel
    Public Sub New()
        MyBase.New()
        Name = "BtPreview"
        Width = 90
        Height = 25
        Text = "Pre&view"
        Try : Image = Main.IC.BtPreview_A : Catch : End Try
    End Sub
End Class

Public Class BtPrint : Inherits BtZentevel
    Public Sub New()
        MyBase.New()
        Name = "BtPrint"
        Width = 90
        Height = 25
        Text = "&Print"
        Try : Image = Main.IC.BtPrint_A : Catch : End Try
    End Sub
End Class

Public Class BtReProcess : Inherits BtZentevel
    Public Sub New()
        MyBase.New()
        Name = "BtReProcess"
        Width = 95
        Height = 25
        Text = "&Reprocess"
        Try : Image = Main.IC.BtReProcess_A : Catch : End Try
    End Sub
End Class

Public Class BtSmAdd : Inherits BtZentevel
    Public Sub New()
        MyBase.New()
        Name = "BtSmAdd"
        Width = 65
        Height = 22
        Text = "&Add"
        Try : Image = Main.IC.BtSmAdd_A : Catch : End Try
    End Sub
End Class

Public Class BtSmDelete : Inherits BtZentevel
    Public Sub New()
        MyBase.New()
        Name = "BtSmDelete"
        Width = 65
        Height = 20
        Text = "&Delete"
        Try : Image = Main.IC.BtSmDelete_A : Catch : End Try
    End Sub
End Class

Public Class BtSmEdit : Inherits BtZentevel
    Public Sub New()
        MyBase.New()
        Name = "BtSmEdit"
        Width = 65
        Height = 20
        Text = "&Edit"
        Try : Image = Main.IC.BtSmEdit_A : Catch : End Try
    End Sub
End Class

Public Class BtSmEmail : Inherits BtZentevel
    Public Sub New()
        MyBase.New()
        ' The name is "BtEmail" rather than the class name, so any code that finds this control by
        ' Name must use that string.
        Name = "BtEmail"
        Width = 22
        Height = 22
        Text = ""
        Try
            Image = Main.IC.BtEmail_A
            ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Catch
        End Try
    End Sub
End Class
