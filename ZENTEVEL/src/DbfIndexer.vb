' Writes a compound index file that holds a tag directory and an empty key node for each tag
' registered through AddIndex. Callers fill the four parallel lists, normally through AddIndex,
' and then call Save. Save builds every block in memory, deletes any old file, creates the new one
' and writes the blocks in file order. The layout is a 1024-byte header, then a 512-byte tag
' directory at offset 1024, then three 512-byte blocks per tag, so tag i starts at (i + 1) * 1536.
' The directory and each tag's first block store offsets derived from this order, so
' SaveTagsAndBloks must write the blocks in the same order.
Imports System.IO

Public Class DbfIndexer : Implements IDisposable

#Region "Public interface"
    ' Set the following values
    Public arExpr As New ArrayList
    ''' <summary>
    ''' The four public lists are parallel: entry i of each belongs to the same tag. Anything that
    ''' fills them directly must keep their counts equal, because Save indexes all four by the
    ''' position in arTag.
    ''' </summary>
    Public arTag As New ArrayList
    Public arFldType As New ArrayList
    Public arExprFldLen As New ArrayList
    Public CDXFileName As String

    Public Function Save(ByVal sCDXFileName As String) As Boolean
        ' Do it
        Me.CDXFileName = sCDXFileName
        ' File.Delete does not treat a missing file as an error. The removal is needed because
        ' CreateOpenCDXFile uses FileMode.CreateNew, which throws if the file already exists.
        If Not DeleteFile(CDXFileName) Then Return False

        If Not CreateTagsAndBloks() Then Return False

        ' Header part of the file
        If Not Me.CreateHeader() Then Return False

        ' After this point the file is written in one pass: header, then directory, then each
        ' tag's three blocks. The pointer values built in CreateTagsAndBloks depend on that order.
        If Not CreateOpenCDXFile() Then Return False

        If Not SaveHeader() Then Return False
        If Not SaveTagsAndBloks() Then Return False

        If Not CloseCDXFile() Then Return False

        Return True
    End Function
#End Region

    Public Sub New()
        ' Assign initial values
        CDXFile = Nothing
        Writer = Nothing

        BlkHeader = Nothing
        BlkTags = Nothing
    End Sub


    ''' <summary>
    ''' Validates one tag and appends it. The field type later selects the key layout in _FillBlk3,
    ''' but it is not checked here, and "D" only triggers a warning before the tag is still added. A
    ''' rejected tag is reported through MsE and leaves all four lists unchanged.
    ''' </summary>
    Public Sub AddIndex(ByVal sFldType As String, ByVal nExprFldLen As Integer, ByVal sTag As String, ByVal sExpr As String)
        If sFldType = "D" Then
            MsE("Er409:Not Checked!")
        End If
        ' Expressions are stored in lowercase and tag names in uppercase, both trimmed, so the
        ' length limits below apply to the trimmed name.
        sExpr = sExpr.Trim.ToLower
        sTag = sTag.Trim.ToUpper
        If sTag.Length > 10 Then
            MsE("Tag name too long:" + sTag) : Return
        End If
        ' String beggining
        Dim nIsCurrLength As Integer = sTag.Length + 3
        ' The check counts the new tag and those already listed: each name length plus 3, within
        ' the 488-byte key area. Tags ID and NAME give 5 + 7 = 12.
        For i As Integer = 0 To arTag.Count - 1
            nIsCurrLength += CStr(arTag(i)).Length + 3
        Next
        ' One for 10th symbol, two for 2 pointers on offset
        If nIsCurrLength > 488 OrElse (arTag.Count + 1) * 6 > 255 Then
            MsE("To many tags!") : Return
        End If
        ' All four lists are appended in one step so that they stay index-aligned.
        arExpr.Add(sExpr) : arTag.Add(sTag) : arFldType.Add(sFldType) : arExprFldLen.Add(nExprFldLen)
    End Sub


#Region "Private Implementation"
    ''' <summary>
    ''' Creates the directory block and, for each tag in list order, a trio of blocks that is stored
    ''' in arBlk1/2/3 at the same index as the tag.
    ''' </summary>
    Private Function CreateTagsAndBloks() As Boolean
        ' Assign FILL values to indexes

        BlkTags = New CDXBlkTags
        _FillBlkTags(BlkTags)

        Dim sTag, sExpr, sFldtype As String, nExprFldLen As Integer
        For i As Integer = 0 To arTag.Count - 1
            Dim Blk1 As New CDXBlk1
            Dim Blk2 As New CDXBlk2
            Dim Blk3 As New CDXBlk3
            arBlk1.Add(Blk1) : arBlk2.Add(Blk2) : arBlk3.Add(Blk3)
            sTag = CStr(arTag(i)) : sExpr = CStr(arExpr(i)) : sFldtype = CStr(arFldType(i)) : nExprFldLen = CInt(arExprFldLen(i))
            _FillBlk1(Blk1, i, sExpr, CByte(nExprFldLen))
            _FillBlk2(Blk2, sExpr)
            _FillBlk3(Blk3, sFldtype)
        Next
        Return True
    End Function

    ''' <summary>
    ''' Per-tag blocks, index-aligned with arTag. SaveTagsAndBloks writes them in this order, which
    ''' matches the offsets placed in the directory.
    ''' </summary>
    Private arBlk1 As New ArrayList
    Private arBlk2 As New ArrayList
    Private arBlk3 As New ArrayList

    ''' <summary>
    ''' Builds the tag directory. Each tag gets a 3-byte entry at the front of the key area, all
    ''' names are packed at the end of that area, and the gap between them is recorded as free
    ''' space.
    ''' </summary>
    Private Function _FillBlkTags(ByVal lBlk As CDXBlkTags) As Boolean
        '
        Dim sTags As String = "", i As Integer, sTag As String

        For i = 0 To (arTag.Count - 1)
            sTag = CStr(arTag(i))
            ' Prepending reverses the order, so the last tag's name comes first. With tags ID and
            ' then NAME, sTags becomes NAMEID.
            sTags = sTag & sTags

            lBlk._0024_0511_IndexKeys(i * 3 + 0) = 0
            ' The blocks for tag i start at (i + 1) * 1536 bytes, which is (i + 1) * 6 units of
            ' 256. AddIndex refuses the 43rd tag, where the value would reach 258.
            lBlk._0024_0511_IndexKeys(i * 3 + 1) = CByte((i + 1) * 6)
            ' Tag names must be at most 10 characters, as AddIndex checks. NAME gives (10 - 4) *
            ' 16 = 96.
            lBlk._0024_0511_IndexKeys(i * 3 + 2) = CByte((10 - sTag.Length) * 16)
            ' 01110000 first bit = isLastTag, next three bits give tag length-1
        Next
        lBlk._0002_0003_NumberKeys = CShort(arTag.Count)
        ' Free space is what lies between the entries and the names. For ID and NAME this is 488 -
        ' 2 * 3 - 6 = 476.
        lBlk._0012_0013_FreeSpaceNode = CShort(488 - arTag.Count * 3 - sTags.Length)

        ' Each mask agrees with its bit count: 15 is four one-bits. The widths 16 + 4 + 4 add up
        ' to 24 bits, which fit the 3 bytes of BytesHold.
        lBlk._0018_DuplicateByteCountMask = 15 '                            4 bits
        lBlk._0019_TrailByteCountMask = 15 '                                4 bits
        lBlk._0020_BitsPerRecord = 16 '                                     4 bits
        lBlk._0021_BitsPerDuplicate = 4 '                                   4 bits
        lBlk._0022_BitsPerTrail = 4 '                                       4 bits
        lBlk._0023_BytesHold = 3 '                                          8 bits

        ' Fill in all tag names
        For i = 0 To (sTags.Length - 1)
            ' Names end at byte 487 of the key area; AddIndex keeps entries and names within
            ' those 488 bytes.
            lBlk._0024_0511_IndexKeys(488 - sTags.Length + i) = CByte(Asc(sTags.Chars(i)))
        Next
    End Function


    ''' <summary>
    ''' NextBlk1A is byte 1 of the block. Read as a little-endian integer from byte 0, it gives (10
    ''' + 6 * tag) * 256. For tag 0 that is 2560, the offset of its third block (1536 + 1024).
    ''' </summary>
    Private Function _FillBlk1(ByVal lBlk1 As CDXBlk1, ByVal nTagNumber As Integer, ByVal lExpr As String, ByVal nLenExprField As Byte) As Boolean
        ' Fillin all fields of lBlk. Not all values do we need, but recommended to set
        lBlk1._0001_NextBlk1A = CByte(Fix(10 + 6 * nTagNumber))
        lBlk1._0012_PrevBlk1A = CByte(Fix(4 + 6 * nTagNumber))
        lBlk1._0012_PrevBlk1A = nLenExprField
        lBlk1._0014_0015_P3 = 352 ' (0001 0110 0000)
        ' Both lengths count one byte beyond the expression text, and _FillBlk2 leaves that byte
        ' zero. For example, upper(name) has 11 characters and gives 12.
        lBlk1._0504_0505_LenExpr1 = CShort(lExpr.Length + 1)
        lBlk1._0506_0507_P5 = 1
        lBlk1._0510_0511_LenExpr2 = CShort(lExpr.Length + 1)
    End Function

    ''' <summary>
    ''' Stores the expression's character codes starting at byte 0 of the 512-byte block. The bytes
    ''' after the text stay zero.
    ''' </summary>
    Private Function _FillBlk2(ByVal lBlk2 As CDXBlk2, ByVal lExpr As String) As Boolean
        ' Fillin all fields of lBlk. Not all values do we need, but recommended to set
        For i As Integer = 0 To lExpr.Length - 1
            lBlk2._0000_0511_P1(i) = CByte(Asc(lExpr.Chars(i)))
        Next
    End Function

    ''' <summary>
    ''' Prepares an empty key node for the tag: it has no keys, and the whole 488-byte key area is
    ''' marked free.
    ''' </summary>
    Private Function _FillBlk3(ByVal lBlk3 As CDXBlk3, ByVal sFldType As String) As Boolean
        ' Fillin all fields of lBlk. Not all values do we need, but recommended to set
        lBlk3._0002_0003_NumberKeys = 0
        lBlk3._0012_0013_FreeSpaceNode = 488
        Select Case sFldType
            ' Bytes 14 to 17 become FF FF 03 00, the 18-bit mask 262143, which matches
            ' BitsPerRecord. The widths 18 + 3 + 3 add up to 24 bits, or 3 bytes, and 7 is three
            ' one-bits.
            Case "I" ' Numeric Index    
                lBlk3._0015_RecordNumber3 = 255
                lBlk3._0016_0017_RecordNumber2 = 3
                lBlk3._0018_DuplicateByteCountMask = 7
                lBlk3._0019_TrailByteCountMask = 7
                lBlk3._0020_BitsPerRecord = 18
                lBlk3._0021_BitsPerDuplicate = 3
                lBlk3._0022_BitsPerTrail = 3
            ' Here the mask bytes are FF 0F 00 00, which is 4095 or 12 bits. The widths 12 + 6 + 6
            ' add up to 24 bits, and 63 is six one-bits.
            Case "S" ' ASCII Index
                lBlk3._0015_RecordNumber3 = 15
                lBlk3._0016_0017_RecordNumber2 = 0
                lBlk3._0018_DuplicateByteCountMask = 63
                lBlk3._0019_TrailByteCountMask = 63
                lBlk3._0020_BitsPerRecord = 12
                lBlk3._0021_BitsPerDuplicate = 6
                lBlk3._0022_BitsPerTrail = 6
            ' Any other type is only reported. The block keeps its zero masks and is still written
            ' by Save.
            Case Else
                MsE("Er511:" + sFldType)

        End Select
        lBlk3._0023_BytesHold = 3
        Return True
    End Function


    ''' <summary>
    ''' Writes the directory and then each tag's three blocks in list order. The first block that
    ''' fails to write stops the loop, and Save then returns False.
    ''' </summary>
    Private Function SaveTagsAndBloks() As Boolean
        Dim Blk1 As CDXBlk1, Blk2 As CDXBlk2, Blk3 As CDXBlk3
        If Not _SaveBlkTags(BlkTags) Then Return False
        For i As Integer = 0 To arTag.Count - 1
            Blk1 = CType(arBlk1(i), CDXBlk1)
            Blk2 = CType(arBlk2(i), CDXBlk2)
            Blk3 = CType(arBlk3(i), CDXBlk3)

            If Not _SaveBlk1(Blk1) Then Return False
            If Not _SaveBlk2(Blk2) Then Return False
            If Not _SaveBlk3(Blk3) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Each _Save method clears WriteError, writes every field even after a failed write, and
    ''' checks the flag once at the end. The field sizes here add up to 512 bytes, the value of
    ''' Length.
    ''' </summary>
    Private Function _SaveBlkTags(ByVal lBlk As CDXBlkTags) As Boolean
        WriteError = False
        Write2(lBlk._0000_0001_NodeAttributes)
        Write2(lBlk._0002_0003_NumberKeys)
        Write4(lBlk._0004_0007_LeftNode)
        Write4(lBlk._0008_0011_RightNode)
        Write2(lBlk._0012_0013_FreeSpaceNode)
        Write2(lBlk._0014_0015_RecordNumber1)
        Write2(lBlk._0016_0017_RecordNumber2)
        Write1(lBlk._0018_DuplicateByteCountMask)
        Write1(lBlk._0019_TrailByteCountMask)
        Write1(lBlk._0020_BitsPerRecord)
        Write1(lBlk._0021_BitsPerDuplicate)
        Write1(lBlk._0022_BitsPerTrail)
        Write1(lBlk._0023_BytesHold)
        WriteB(lBlk._0024_0511_IndexKeys)
        If WriteError Then
            MsE("Error writing CDX Blk1")
            Return False
        End If
        Return True
    End Function

    Private Function SaveHeader() As Boolean
        Return _SaveBlkHeader(BlkHeader)
    End Function

    ''' <summary>
    ''' The header fields add up to 1024 bytes. As a result, the directory written next starts at
    ''' offset 1024, which is the value in pnToRootNode.
    ''' </summary>
    Private Function _SaveBlkHeader(ByVal lBlkHd As CDXHeader) As Boolean
        WriteError = False
        Write4(lBlkHd._0000_0003_pnToRootNode)
        Write4(lBlkHd._0004_0007_pnToFreeNodeList)
        Write4(lBlkHd._0008_0011_Res1)
        Write2(lBlkHd._0012_0013_LenKey)
        Write1(lBlkHd._0014_IndexOption)
        Write1(lBlkHd._0015_IndexSignature)
        Write4(lBlkHd._0016_0019_Res2)
        Write4(lBlkHd._0020_0023_Res3)
        Write4(lBlkHd._0024_0027_Res4)
        Write4(lBlkHd._0028_0031_Res5)
        Write4(lBlkHd._0032_0035_Res6)
        WriteB(lBlkHd._0036_0501_Res7)
        Write2(lBlkHd._0502_0503_Ascending)
        Write2(lBlkHd._0504_0505_Res8)
        Write2(lBlkHd._0506_0507_ForExpr)
        Write2(lBlkHd._0508_0509_Res9)
        Write2(lBlkHd._0510_0511_KeyExpr)
        WriteB(lBlkHd._0512_1023_KeyExprUnc)
        If WriteError Then
            MsE("Error writing CDX Header")
            Return False
        End If
        Return True
    End Function

    Private Function _SaveBlk1(ByVal lBlk As CDXBlk1) As Boolean
        WriteError = False
        Write1(lBlk._0000_P1A)
        Write1(lBlk._0001_NextBlk1A)
        WriteB(lBlk._0002_0011_Res1)
        Write1(lBlk._0012_PrevBlk1A)
        Write1(lBlk._0013_P2)
        Write2(lBlk._0014_0015_P3)
        WriteB(lBlk._0016_0503_Res2)
        Write2(lBlk._0504_0505_LenExpr1)
        Write2(lBlk._0506_0507_P5)
        Write2(lBlk._0508_0509_P6)
        Write2(lBlk._0510_0511_LenExpr2)
        If WriteError Then
            MsE("Error writing CDX Blk2")
            Return False
        End If
        Return True
    End Function
    Private Function _SaveBlk2(ByVal lBlk As CDXBlk2) As Boolean
        WriteError = False
        WriteB(lBlk._0000_0511_P1)
        If WriteError Then
            MsE("Error writing CDX Blk3")
            Return False
        End If
        Return True
    End Function
    Private Function _SaveBlk3(ByVal lBlk As CDXBlk3) As Boolean
        WriteError = False
        Write2(lBlk._0000_0001_NodeAttributes)
        Write2(lBlk._0002_0003_NumberKeys)
        Write4(lBlk._0004_0007_LeftNode)
        Write4(lBlk._0008_0011_RightNode)
        Write2(lBlk._0012_0013_FreeSpaceNode)
        Write1(lBlk._0014_RecordNumber1)
        Write1(lBlk._0015_RecordNumber3)
        Write2(lBlk._0016_0017_RecordNumber2)
        Write1(lBlk._0018_DuplicateByteCountMask)
        Write1(lBlk._0019_TrailByteCountMask)
        Write1(lBlk._0020_BitsPerRecord)
        Write1(lBlk._0021_BitsPerDuplicate)
        Write1(lBlk._0022_BitsPerTrail)
        Write1(lBlk._0023_BytesHold)
        WriteB(lBlk._0024_0511_IndexKeys)
        If WriteError Then
            MsE("Error writing CDX Blk1")
            Return False
        End If
        Return True
    End Function

    ' Here we are writing to file
    Private CDXFile As System.IO.FileStream = Nothing
    ''' <summary>
    ''' Writer wraps CDXFile. Both are created in CreateOpenCDXFile and closed in CloseCDXFile, so
    ''' they exist only during Save.
    ''' </summary>
    Private Writer As System.IO.BinaryWriter = Nothing
    ''' <summary>
    ''' Set by any Write helper that fails. The block savers reset it at the start of each block.
    ''' </summary>
    Private WriteError As Boolean

    Private BlkHeader As CDXHeader = Nothing
    Private BlkTags As CDXBlkTags = Nothing


    Private Function CreateHeader() As Boolean
        BlkHeader = New CDXHeader
        Return True
    End Function

    Private Function CloseCDXFile() As Boolean
        Writer.Close()
        CDXFile.Close()
        Return True
    End Function

    Public Function DeleteFile(ByVal FullFileName As String) As Boolean
        Try
            System.IO.File.Delete(FullFileName)
        Catch
            MsE("Cannot delete file:" + FullFileName) : Return False
        End Try
        Return True
    End Function
    Private Function CreateOpenCDXFile() As Boolean

        CDXFile = New System.IO.FileStream(CDXFileName, FileMode.CreateNew)
        Writer = New System.IO.BinaryWriter(CDXFile)

        Return True
    End Function
    ''' <summary>
    ''' BinaryWriter writes numbers little-endian, using exactly 1, 2 or 4 bytes for Byte, Short and
    ''' Integer. The block offsets rely on these sizes.
    ''' </summary>
    Private Function Write1(ByVal nValue As Byte) As Boolean
        Try
            Writer.Write(nValue)
        Catch
            WriteError = True : Return False
        End Try
        Return True
    End Function

    Private Function Write2(ByVal nValue As Short) As Boolean
        Try
            Writer.Write(nValue)
        Catch
            WriteError = True : Return False
        End Try
        Return True
    End Function

    Private Function Write4(ByVal nValue As Integer) As Boolean
        Try
            Writer.Write(nValue)
        Catch
            WriteError = True : Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Writes the whole array. A field declared as X(n) therefore contributes n + 1 bytes; for
    ''' example, IndexKeys(487) gives 488.
    ''' </summary>
    Private Function WriteB(ByVal sStr() As Byte) As Boolean
        Try
            Writer.Write(sStr)
        Catch
            WriteError = True : Return False
        End Try
        Return True
    End Function

#End Region

#Region " IDisposable Support "
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Only clears the stream references. The file itself is closed by CloseCDXFile at the end of
    ''' Save.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            CDXFile = Nothing : Writer = Nothing
        End If
    End Sub
#End Region

End Class

#Region "TagsAndBloks"
''' <summary>
''' These defaults make up the whole 1024-byte header, and Save writes them without changing any of
''' them.
''' </summary>
Public Class CDXHeader
    ' Here we have Header
    Friend _0000_0003_pnToRootNode As Integer = 1024
    Friend _0004_0007_pnToFreeNodeList As Integer = 0
    Friend _0008_0011_Res1 As Integer = 0
    ''' <summary>
    ''' The key length of 10 equals the tag-name limit enforced by AddIndex.
    ''' </summary>
    Friend _0012_0013_LenKey As Short = 10
    Friend _0014_IndexOption As Byte = 224
    Friend _0015_IndexSignature As Byte = 1
    Friend _0016_0019_Res2 As Integer = 0
    Friend _0020_0023_Res3 As Integer = 0
    Friend _0024_0027_Res4 As Integer = 0
    Friend _0028_0031_Res5 As Integer = 0
    Friend _0032_0035_Res6 As Integer = 0
    Friend _0036_0501_Res7(465) As Byte
    Friend _0502_0503_Ascending As Short = 0
    Friend _0504_0505_Res8 As Short = 1
    Friend _0506_0507_ForExpr As Short = 1
    Friend _0508_0509_Res9 As Short = 0
    Friend _0510_0511_KeyExpr As Short = 1
    Friend _0512_1023_KeyExprUnc(511) As Byte

    Public Length As Integer = 1024
End Class

''' <summary>
''' Defaults for the directory node. _FillBlkTags then sets the keys, the free space and the
''' key-layout fields. RecordNumber1 of -1 is written as FF FF, a 16-bit record mask that matches
''' BitsPerRecord 16.
''' </summary>
Public Class CDXBlkTags
    Friend _0000_0001_NodeAttributes As Short = 3
    Friend _0002_0003_NumberKeys As Short = 0
    Friend _0004_0007_LeftNode As Integer = -1
    Friend _0008_0011_RightNode As Integer = -1
    Friend _0012_0013_FreeSpaceNode As Short = 0
    Friend _0014_0015_RecordNumber1 As Short = -1
    Friend _0016_0017_RecordNumber2 As Short = 0
    Friend _0018_DuplicateByteCountMask As Byte = 0
    Friend _0019_TrailByteCountMask As Byte = 0
    Friend _0020_BitsPerRecord As Byte = 0
    Friend _0021_BitsPerDuplicate As Byte = 0
    Friend _0022_BitsPerTrail As Byte = 0
    Friend _0023_BytesHold As Byte = 3
    Friend _0024_0511_IndexKeys(487) As Byte '   Tags,...

    Public Length As Integer = 512
End Class

Public Class CDXBlk1
    Friend _0000_P1A As Byte
    Friend _0001_NextBlk1A As Byte
    Friend _0002_0011_Res1(9) As Byte
    Friend _0012_PrevBlk1A As Byte
    Friend _0013_P2 As Byte
    Friend _0014_0015_P3 As Short
    Friend _0016_0503_Res2(487) As Byte
    Friend _0504_0505_LenExpr1 As Short
    Friend _0506_0507_P5 As Short
    Friend _0508_0509_P6 As Short
    Friend _0510_0511_LenExpr2 As Short

    Public Length As Integer = 512
End Class

''' <summary>
''' Holds one tag's expression text. _FillBlk1 records its length plus one.
''' </summary>
Public Class CDXBlk2
    Friend _0000_0511_P1(511) As Byte

    Public Length As Integer = 512
End Class
''' <summary>
''' Same layout as CDXBlkTags, except that bytes 14 and 15 are separate bytes. This lets _FillBlk3
''' build a record mask that spans three bytes.
''' </summary>
Public Class CDXBlk3
    Friend _0000_0001_NodeAttributes As Short = 3
    Friend _0002_0003_NumberKeys As Short = 0
    Friend _0004_0007_LeftNode As Integer = -1
    Friend _0008_0011_RightNode As Integer = -1
    Friend _0012_0013_FreeSpaceNode As Short = 0
    Friend _0014_RecordNumber1 As Byte = 255 '   1 byte
    Friend _0015_RecordNumber3 As Byte '         1 byte
    Friend _0016_0017_RecordNumber2 As Short = 0
    Friend _0018_DuplicateByteCountMask As Byte = 0
    Friend _0019_TrailByteCountMask As Byte = 0
    Friend _0020_BitsPerRecord As Byte = 0
    Friend _0021_BitsPerDuplicate As Byte = 0
    Friend _0022_BitsPerTrail As Byte = 0
    Friend _0023_BytesHold As Byte = 3
    Friend _0024_0511_IndexKeys(487) As Byte '   Tags,...
    Public Length As Integer = 512
End Class
#End Region
