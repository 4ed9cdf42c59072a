''' <summary>
''' A test form that sets a wait cursor during construction and resets it when the form is first
''' shown. RePos runs at construction and on every resize. It pins the close button to the lower
''' right corner and writes the window size and screen color depth into the title bar. LoadData
''' prepares a diagnosis view sorted by code.
''' </summary>
Public Class FrTest
    Public ClmAdjReasonsXML As DataSet
    Dim dvDiagnos As DataView
    Dim IsLoaded As Boolean = False

    Public Sub New()
        MyBase.New()
        ' ---------- This call is required by the Windows Form Designer.
        InitializeComponent()
        ' ---------- Add any initialization after the InitializeComponent() call.
        FormNew()
    End Sub

    Private Sub FormNew()
        Me.Cursor = Cursors.WaitCursor
        RePos()
        WaitDelete()
    End Sub

    Private Sub FormShown(ByVal sender As System.Object, ByVal e As EventArgs) Handles MyBase.Shown
        Me.Cursor = Cursors.Default
    End Sub 'FormShown

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Me.Close()
    End Sub

    Private Function LoadData() As Boolean
        ' When DM.Diagnos.GetDataView returns Nothing, dvDiagnos stays Nothing and the caller gets
        ' False.
        dvDiagnos = DM.Diagnos.GetDataView
        If dvDiagnos Is Nothing Then
            Return False
        End If
        dvDiagnos.Sort = "[CODE]"
        Return True
    End Function

    Private Sub GridInit()

    End Sub

    Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        RePos()
    End Sub 'Form_Resize

    Private Sub RePos()
        Me.SuspendLayout()
        ' This leaves 3 pixels below the button and 5 to its right. For example, a 400x300 client
        ' area with a 75x23 button places it at left 320, top 274.
        Dim row As Integer = ClientSize.Height - BtClose.Height - 3
        BtClose.Left = ClientSize.Width - BtClose.Width - 5
        BtClose.Top = row
        Me.Text = Me.Width.ToString & "/" & Me.Height.ToString & " (" & Screen.PrimaryScreen.BitsPerPixel.ToString & ")"
        ' False skips an immediate layout pass, since the button is placed directly by its
        ' coordinates.
        Me.ResumeLayout(False)
    End Sub 'RePos

    Private Sub BsBtClose1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim dtTemp As New DateTime
        ms(dtTemp.Day.ToString & "-" & dtTemp.Month.ToString & "-" & dtTemp.Year.ToString)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        MsgBox(LC.EnbSuperBill)
    End Sub

    Public Sub run()
    End Sub 'run
End Class 'frTest
