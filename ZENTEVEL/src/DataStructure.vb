' Declares part of a disposable class that holds table-structure state in datasets, a data view, a
' hashtable and a current-table record, and exposes events for before and after structure changes.
Option Strict Off
Option Explicit On
Imports System.Collections


Partial Public Class DataStructure
    Implements IDisposable
#Region "Events"

    Public Event BeforeStructureChanged As BeforeStructureChangedEventHandler

    Public Event AfterStructureChanged As AfterStructureChangedEventHandler

#End Region


    Private TablesStructure As DataSet
    Private _CurTable As String

    Public dsTablesList As DataSet
    Public dvTablesList As DataView

    Private dsCurrentTable As DataSet
    Private oTables As Hashtable
    Private _oCurTable As TableInfo





End Class
