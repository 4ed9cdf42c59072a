' Collects a list of schema changes, each a column name paired with an operation, and answers
' whether a given change was recorded. Add appends entries in call order. IsOperation scans them,
' and for operations on a whole table it matches on the operation alone, ignoring the column.
Option Strict On

Public Class StructureChangeDetails
    Implements IDisposable
    
    Protected oDetails As New ArrayList
    Protected aDetails() As DataStructure.StructureChangeInfo

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The Nothing check makes a second Dispose do nothing. After disposal Add and getCount throw,
    ''' because oDetails is Nothing.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If oDetails IsNot Nothing Then
            oDetails.Clear()
            oDetails = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Duplicate entries are stored as given, and IsOperation only needs one of them to match.
    ''' </summary>
    Public Sub Add(ByVal cColumn As String, ByVal nOperation As DataStructure.StructureChangeOperation)
        Dim drTransfer As New DataStructure.StructureChangeInfo
        drTransfer.cColumn = cColumn
        drTransfer.nOperation = nOperation
        oDetails.Add(drTransfer)
    End Sub

    Public Function getCount() As Integer
        getCount = oDetails.Count
    End Function

    Public Function IsOperation(ByVal cColumn As String, ByVal nOperation As DataStructure.StructureChangeOperation) As Boolean
        Dim retValue As Boolean = False
    
        ' CreateTable and DropTable apply to the whole table, so only the operation is compared
        ' and cColumn is ignored. Example: after Add("X", DropTable), IsOperation("", DropTable)
        ' returns True.
        If nOperation = DataStructure.StructureChangeOperation.CreateTable Or _
            nOperation = DataStructure.StructureChangeOperation.DropTable Then
        
            For Each drChange As DataStructure.StructureChangeInfo In oDetails
                    If drChange.nOperation = nOperation Then
                        retValue = True
                        Exit For
                    End If
            Next
            
        Else    
            
            For Each drChange As DataStructure.StructureChangeInfo In oDetails
                    ' For column operations both the column and the operation must match. VB's
                    ' string = treats Nothing as empty, so a Nothing column matches an entry added
                    ' with "".
                    If drChange.cColumn = cColumn And drChange.nOperation = nOperation Then
                        retValue = True
                        Exit For
                    End If
            Next
        
        End If
        
        IsOperation = retValue
    
    End Function
End Class
