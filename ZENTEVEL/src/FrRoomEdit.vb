''' <summary>
''' Lets a user enter or change a room's code and name, then save it. The constructor picks new or
''' edit mode from whether the room's Id is zero, and that mode sets the title and which control
''' gets focus when shown. Saving needs both fields non-blank, marks the record as a room and not a
''' provider, passes it to DM.Rooms.SaveRoom, calls RF.RefreshData and closes.
''' </summary>
Public Class FrRoomEdit

    Private Room As arRooms.drRoom
    Private Mode As Integer

    Public Sub New()

        Me.New(DM.Rooms.GetNewRoom)

    End Sub

    Public Sub New(ByVal oRoom As arRooms.drRoom)

        MyBase.New()

        Room = oRoom
        ' An Id of 0 means new mode; any other Id means edit mode.
        If Room.Id = 0 Then
            Mode = C_NEW
        Else
            Mode = C_EDIT
        End If

        InitializeComponent()

        ' FormNew fills controls, so it must run after InitializeComponent.
        FormNew()

    End Sub

    Private Sub FormNew()

        Select Case Mode
            Case C_NEW
                Me.Text = "Edit New Room Data"
            Case Else
                Me.Text = "Edit Room Data"
        End Select

        ' Load data
        LoadData()
        IsLoaded = True

        SetControls()

    End Sub
    ' Form Shown

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        Me.Cursor = Cursors.Default

        Select Case Mode
            Case C_NEW
                Me.TxCode.Focus()
            Case Else
                Me.BtCancel.Focus()
        End Select

    End Sub

#Region " Local Functions ....."

    Private Sub SetControls()

        BtSave.Enabled = SC.GetRight("ENSETUP").CanAccess

    End Sub
    ' Setup Controls
#End Region

#Region " Contol Events ..."

    Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click

        ' Code
        If Trim(TxCode.Text) = "" Then
            TxCode.Focus()
            Exit Sub
        End If

        ' Name
        If Trim(TxName.Text) = "" Then
            TxName.Focus()
            Exit Sub
        End If

        Room.Code = TxCode.Text.Trim
        Room.Name = TxName.Text.Trim
        ' These flags overwrite whatever the loaded record held.
        Room.IsProvider = False
        Room.IsRoom = True

        DM.Rooms.SaveRoom(Room)
        RF.RefreshData(RF.C_Providers)

        Me.Close()

    End Sub
    ' BtSave Click

    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.Close()
    End Sub
    ' BtCancel Click
#End Region

#Region " Load Data ...."

    Private Function LoadData() As Boolean

        FillTxText(TxCode, Room.Code, 8)
        FillTxText(TxName, Room.Name, 35)

        Return True

    End Function

#End Region

    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        ' Runs once the window handle is gone, after either button's Close.
        RF.Close(Me)
    End Sub

End Class
