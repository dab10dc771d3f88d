Imports System.Runtime.InteropServices

''' <summary>
''' Holds one menu entry. CManages.Add sets every property, using 0 or empty strings for omitted
''' values. sbLoadPermission passes only IDMenu, Accesso, Menu and the key, so IDMenuInterno, Band
''' and Name stay at those defaults.
''' </summary>
<ProgId("CManage_NET.CManage")> Public Class CManage
    
    Private mMenu As String
    Private mBand As String
    Private mName As String
    Private mIDMenuInterno As Integer
    Private mIDMenu As Integer
    ''' <summary>
    ''' Filled from the Accesso column read by sbLoadPermission. This class stores the value without
    ''' interpreting it.
    ''' </summary>
    Private mAccesso As Short
    
    Public Property IDMenu() As Integer

        'Id Univoco di Menu
        Get
            IDMenu = mIDMenu
        End Get

        Set(ByVal Value As Integer)
            mIDMenu = Value
        End Set

    End Property

    Public Property Accesso() As Short

        Get
            Accesso = mAccesso
        End Get

        Set(ByVal Value As Short)
            mAccesso = Value
        End Set

    End Property

    Public Property IDMenuInterno() As Integer

        Get
            IDMenuInterno = mIDMenuInterno
        End Get

        Set(ByVal Value As Integer)
            mIDMenuInterno = Value
        End Set

    End Property

    Public Property Name() As String

        'Nome della form da caricare
        Get
            Name = mName
        End Get

        Set(ByVal Value As String)
            mName = Value
        End Set

    End Property

    Public Property Band() As String

        Get
            Band = mBand
        End Get

        Set(ByVal Value As String)
            mBand = Value
        End Set

    End Property

    Public Property Menu() As String

        Get
            Menu = mMenu
        End Get

        Set(ByVal Value As String)
            mMenu = Value
        End Set

    End Property
End Class
