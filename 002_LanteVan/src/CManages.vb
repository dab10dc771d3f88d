Imports System.Runtime.InteropServices

''' <summary>
''' Wraps a VB Collection of CManage objects. Each one can be reached by 1-based position, by the
''' optional string key given to Add, or by enumeration.
''' </summary>
<ProgId("CManages_NET.CManages")> Public Class CManages
    Implements System.Collections.IEnumerable
    
    'local variable to hold collection
    Private mCol As Collection

    Public Function Add(ByVal IDMenu As Integer, ByVal Accesso As Short, Optional ByVal IDMenuInterno As Integer = 0, Optional ByVal Menu As String = "", Optional ByVal Band As String = "", Optional ByVal Name As String = "", Optional ByRef sKey As String = "") As CManage

        'create a new object
        Dim objNewMember As CManage
        objNewMember = New CManage

        'set the properties passed into the method
        objNewMember.IDMenu = IDMenu
        objNewMember.Accesso = Accesso
        objNewMember.IDMenuInterno = IDMenuInterno
        objNewMember.Menu = Menu
        objNewMember.Band = Band
        objNewMember.Name = Name

        ' An empty key stores the object unkeyed, so it is reachable only by position or
        ' enumeration. A key already in use makes Collection.Add throw, and the object is not
        ' stored.
        If Len(sKey) = 0 Then
            mCol.Add(objNewMember)
        Else
            mCol.Add(objNewMember, sKey)
        End If

        'return the object created
        Add = objNewMember
        objNewMember = Nothing

    End Function

    Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As CManage
        Get
            ' Accepts either a 1-based integer index or a string key. String keys match without
            ' regard to case, and a missing key or out-of-range index throws.
            Item = CType(mCol.Item(vntIndexKey), CManage)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Count = mCol.Count
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator

        ' Enumeration yields the stored CManage objects in insertion order.
        GetEnumerator = mCol.GetEnumerator

    End Function

    Public Sub Remove(ByRef vntIndexKey As Object)

        mCol.Remove(vntIndexKey)

    End Sub

    Private Sub Class_Initialize_Renamed()

        'creates the collection when this class is created
        mCol = New Collection

    End Sub

    Public Sub New()
        MyBase.New()
        ' Runs the initializer so mCol exists before any Add, Item or Count call.
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()

        'Destroys collection when this class is terminated
        mCol = Nothing

    End Sub

    Public Sub Clear()

        ' Count drops to 0 and the old keys become free for reuse.
        mCol = Nothing
        mCol = New Collection

    End Sub
End Class
