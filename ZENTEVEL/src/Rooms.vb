''' <summary>
''' Saves a drRoom into the PHYS table. An insert fills every listed column but takes only Code,
''' Name, IsProvider and IsRoom from the room; the rest get a blank string, zero or False. An update
''' writes just those four columns, so the other values of an existing row stay as they are.
''' </summary>
Public Class Rooms
    '**************
    ' Class object
    '**************
    Public IsLoaded As Boolean = False


    Public Function GetNewRoom() As arRooms.drRoom
        Return New arRooms.drRoom
    End Function


    ''' <summary>
    ''' Id 0 inserts under a new key from PK.GetNewId, written into Room.Id; any other Id updates
    ''' that row.
    ''' </summary>
    Public Function SaveRoom(ByVal Room As arRooms.drRoom) As Boolean
        Dim cmd As SQL

        If Room.Id = 0 Then
            Room.Id = PK.GetNewId()

            ' The 38 columns and the 38 Add calls below run in matching order with the
            ' placeholders, so adding a column means changing all three together. Name is stored
            ' in LASTNAME.
            cmd = New SQL("insert into PHYS (ID,CODE,FIRSTNAME,IDSERVTP,LASTNAME,LICENSE,MIDDLENAME,PROVIDER,PROVREF,ROOM,RATE,TAXID,TAXISSSN,TITLE,PROVUPIN,ENSCHEDULE,ISADJWTIME,WTIMESTART,WTIMEEND,ADDRESS1,ADDRESS2,ZIP,ZIPEXT,CITY,IDSTATE,PHONE,FAX,CELL,PROVNPI,NAME33,TAXONOMY,REFLICENSE,BILLNPI,IDENITY,IDLICTYPE,SITEID,PERCENT,IDFACILITY) values (?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?)")

            cmd.AddInteger("@ID", Room.Id)
            cmd.AddString("@CODE", Room.Code)
            cmd.AddString("@FIRSTNAME", "")
            cmd.AddInteger("@IDSERVTP", 0)
            cmd.AddString("@LASTNAME", Room.Name)
            cmd.AddString("@LICENSE", "")
            cmd.AddString("@MIDDLENAME", "")
            cmd.AddBoolean("@PROVIDER", Room.IsProvider)
            cmd.AddBoolean("@PROVREF", False)
            cmd.AddBoolean("@ROOM", Room.IsRoom)
            cmd.AddDecimal("@RATE", 0)

            cmd.AddString("@TAXID", "")
            cmd.AddBoolean("@TAXISSSN", False)
            cmd.AddString("@TITLE", "")
            cmd.AddString("@PROVUPIN", "")
            cmd.AddBoolean("@ENSCHEDULE", False)
            cmd.AddBoolean("@ISADJWTIME", False)

            cmd.AddString("@WTIMESTART", "")
            cmd.AddString("@WTIMEEND", "")
            cmd.AddString("@ADDRESS1", "")
            cmd.AddString("@ADDRESS2", "")
            cmd.AddString("@ZIP", "")
            cmd.AddString("@ZIPEXT", "")
            cmd.AddString("@CITY", "")
            cmd.AddInteger("@IDSTATE", 0)

            cmd.AddString("@PHONE", "")
            cmd.AddString("@FAX", "")
            cmd.AddString("@CELL", "")
            cmd.AddString("@PROVNPI", "")
            cmd.AddString("@NAME33", "")
            cmd.AddString("@TAXONOMY", "")
            cmd.AddString("@REFLICENSE", "")
            cmd.AddString("@BILLNPI", "")
            cmd.AddInteger("@IDENITY", 0)
            cmd.AddInteger("@IDLICTYPE", 0)
            cmd.AddString("@SITEID", "")
            cmd.AddDecimal("@PERCENT", 0)
            cmd.AddInteger("@IDFACILITY", 0)


            cmd.Execute()
        Else
            ' @ID is added last to match the placeholder in the where clause; the columns left out
            ' of this update keep their stored values.
            cmd = New SQL("update PHYS set CODE=?,LASTNAME=?,PROVIDER=?,ROOM=? where ID=?")

            cmd.AddString("@CODE", Room.Code)
            cmd.AddString("@LASTNAME", Room.Name)
            cmd.AddBoolean("@PROVIDER", Room.IsProvider)
            cmd.AddBoolean("@ROOM", Room.IsRoom)
            cmd.AddInteger("@ID", Room.Id)

            cmd.Execute()
        End If
        Return True
    End Function

End Class
