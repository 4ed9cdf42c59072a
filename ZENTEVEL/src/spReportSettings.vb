Imports System.ComponentModel

''' <summary>
''' Plain settings holder. Each property only reads or writes its backing field, with no checks, so
''' any value, including zero or a negative number, is stored as given.
''' </summary>
Public Class spReportSettings
    Sub New()
        ' Calling SetDefault here makes a new instance start with ID -1 and Name "Default" rather
        ' than 0 and Nothing.
        SetDefault()
    End Sub
    ''' <summary>
    ''' KX and KY start at 1.0 and LX and LY at 0. Type, PageCurrent and PagesCount are not reset
    ''' here.
    ''' </summary>
    Sub SetDefault()
        ' SetDefault can also be called later on an existing instance. It then overwrites ID and
        ' Name along with the KX, KY, LX and LY values.
        ID = -1
        Name = "Default"
        KX = 1.0
        KY = 1.0
        ' LX and LY are Integer while KX and KY are Double, so only the K values can hold
        ' fractions such as 0.5.
        LX = 0
        LY = 0
    End Sub

    Private _ID As Integer
    ''' <summary>
    ''' Hidden keeps the designer from writing these properties into form code, while
    ''' Browsable(True) still lists them in the property grid.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Public Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(ByVal value As Integer)
            _ID = value
        End Set
    End Property
    Private _Name As String
    ''' <summary>
    ''' This attribute pair is the same on every property below, so none of them is written into
    ''' designer-generated form code.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property
    ''' <summary>
    ''' Type gets its default from this initializer, so SetDefault leaves a changed Type as it is.
    ''' </summary>
    Dim _Type As String = "DEFAULT"
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Public Property Type() As String
        Get
            Return _Type
        End Get
        Set(ByVal value As String)
            _Type = value
        End Set
    End Property
    Private _LX As Integer
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Public Property LX() As Integer
        Get
            Return _LX
        End Get
        Set(ByVal value As Integer)
            _LX = value
        End Set
    End Property
    Private _LY As Integer
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Public Property LY() As Integer
        Get
            Return _LY
        End Get
        Set(ByVal value As Integer)
            _LY = value
        End Set
    End Property
    Private _KX As Double
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Public Property KX() As Double
        Get
            Return _KX
        End Get
        Set(ByVal value As Double)
            _KX = value
        End Set
    End Property
    Private _KY As Double
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Public Property KY() As Double
        Get
            Return _KY
        End Get
        Set(ByVal value As Double)
            _KY = value
        End Set
    End Property
    ''' <summary>
    ''' PageCurrent starts at 0 from the field's default value. Since SetDefault does not touch it,
    ''' the value it held survives a reset.
    ''' </summary>
    Private _PageCurrent As Integer
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Public Property PageCurrent() As Integer
        Get
            Return _PageCurrent
        End Get
        Set(ByVal value As Integer)
            _PageCurrent = value
        End Set
    End Property
    ''' <summary>
    ''' PagesCount also starts at 0 and keeps its value across SetDefault, just as PageCurrent does.
    ''' </summary>
    Private _PagesCount As Integer
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Public Property PagesCount() As Integer
        Get
            Return _PagesCount
        End Get
        Set(ByVal value As Integer)
            _PagesCount = value
        End Set
    End Property
    Private _PrintSecondPage As Boolean

End Class
