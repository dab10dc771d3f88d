' Stand-in for ADODB.Recordset, Fields and Field (ActiveX Data Objects, COM, not to be had here), over System.Data.Odbc.
' Rows are read when the recordset opens. RecordCount is -1 on forward-only and dynamic cursors, as ADO gives it on
' server-side cursors; a recordset takes its connection's CursorLocation, and client-side ones are static; a read-only recordset (the default lock) refuses changes; Update writes the changed fields
' back with an UPDATE of the source's table keyed by the row's original values.
Public Class Recordset
    Public Property CursorType As CursorTypeEnum = CursorTypeEnum.adOpenForwardOnly
    Public Property LockType As LockTypeEnum = LockTypeEnum.adLockReadOnly
    Public Property CursorLocation As CursorLocationEnum = CursorLocationEnum.adUseServer

    Friend Names As New List(Of String)
    Private m_Types As New List(Of Type)
    Private m_Rows As New List(Of Object())
    Private m_Pos As Integer
    Private m_Open As Boolean
    Private m_Conn As Connection
    Private m_Table As String
    Private m_Original As Object()
    Private m_Changed As New List(Of Integer)

    ''' <summary>
    ''' ActiveConnection must be a Connection object here and Source a SQL string, and Options is
    ''' ignored. ADO also accepts a connection string or a Command object.
    ''' </summary>
    Public Sub Open(Optional ByVal Source As Object = Nothing, Optional ByVal ActiveConnection As Object = Nothing, Optional ByVal CursorType As CursorTypeEnum = CursorTypeEnum.adOpenUnspecified, Optional ByVal LockType As LockTypeEnum = LockTypeEnum.adLockUnspecified, Optional ByVal Options As Integer = -1)
        If m_Open Then Throw Connection.AdoError(3705, "Operation is not allowed when the object is open.")
        If CursorType <> CursorTypeEnum.adOpenUnspecified Then Me.CursorType = CursorType
        If LockType <> LockTypeEnum.adLockUnspecified Then Me.LockType = LockType
        CType(ActiveConnection, Connection).Run(Source, Nothing, Me)
    End Sub

    Friend Sub Fill(ByVal r As OdbcDataReader, ByVal conn As Connection, ByVal sql As String)
        Names.Clear() : m_Types.Clear() : m_Rows.Clear() : m_Changed.Clear()
        For i = 0 To r.FieldCount - 1
            Names.Add(r.GetName(i))
            m_Types.Add(r.GetFieldType(i))
        Next
        While r.Read()
            Dim row(r.FieldCount - 1) As Object
            r.GetValues(row)
            m_Rows.Add(row)
        End While
        Dim m = System.Text.RegularExpressions.Regex.Match(sql, "\bFROM\s+([\w\[\]\.]+)", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        m_Table = m.Groups(1).Value
        m_Conn = conn
        CursorLocation = conn.CursorLocation
        If CursorLocation = CursorLocationEnum.adUseClient Then CursorType = CursorTypeEnum.adOpenStatic
        m_Pos = 0
        m_Original = Nothing
        m_Open = True
    End Sub

    Public Sub Close()
        If Not m_Open Then Throw Connection.AdoError(3704, "Operation is not allowed when the object is closed.")
        m_Open = False
    End Sub

    Public ReadOnly Property State As ObjectStateEnum
        Get
            Return If(m_Open, ObjectStateEnum.adStateOpen, ObjectStateEnum.adStateClosed)
        End Get
    End Property

    Public ReadOnly Property EOF As Boolean
        Get
            Check()
            Return m_Pos >= m_Rows.Count
        End Get
    End Property

    Public ReadOnly Property RecordCount As Integer
        Get
            Check()
            If CursorType = CursorTypeEnum.adOpenForwardOnly Or CursorType = CursorTypeEnum.adOpenDynamic Then Return -1
            Return m_Rows.Count
        End Get
    End Property

    Public Sub MoveNext()
        Current()
        If m_Changed.Count > 0 Then Update()
        m_Pos += 1
    End Sub

    Public ReadOnly Property Fields As Fields
        Get
            Check()
            Return New Fields(Me)
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Object) As Field
        Get
            Return Fields(Index)
        End Get
    End Property

    ''' <summary>
    ''' Fields is used as a single name or ordinal and Values as its one value. ADO's arrays of
    ''' names and values are not handled by this stub.
    ''' </summary>
    Public Sub Update(Optional ByVal Fields As Object = Nothing, Optional ByVal Values As Object = Nothing)
        Current()
        If LockType = LockTypeEnum.adLockReadOnly Then Throw ReadOnlyError()
        If Fields IsNot Nothing Then Me.Fields(Fields).Value = Values
        If m_Changed.Count = 0 Then Return
        Dim sql = "UPDATE " & m_Table & " SET "
        Dim ps As New List(Of OdbcParameter)
        For Each i In m_Changed
            sql &= If(ps.Count > 0, ", [", "[") & Names(i) & "] = ?"
            ps.Add(New OdbcParameter("@p" & ps.Count, m_Rows(m_Pos)(i)))
        Next
        Dim w = ""
        For i = 0 To Names.Count - 1
            ' Floating-point, date and binary values may not compare equal once they have been round-tripped, so they do not key the row.
            If m_Types(i) Is GetType(Double) Or m_Types(i) Is GetType(Single) Or m_Types(i) Is GetType(Date) Or m_Types(i) Is GetType(Byte()) Then Continue For
            w &= If(w = "", " WHERE [", " AND [") & Names(i) & If(IsDBNull(m_Original(i)), "] IS NULL", "] = ?")
            If Not IsDBNull(m_Original(i)) Then ps.Add(New OdbcParameter("@p" & ps.Count, m_Original(i)))
        Next
        If m_Conn.Run(sql & w, ps, New Recordset) <> 1 Then Throw New System.Runtime.InteropServices.COMException("Row cannot be located for updating. Some values may have been changed since it was last read.", &H80040E38)
        m_Original = Nothing
        m_Changed.Clear()
    End Sub

    Friend Function GetValue(ByVal i As Integer) As Object
        Return Current()(i)
    End Function

    Friend Sub SetValue(ByVal i As Integer, ByVal v As Object)
        Dim row = Current()
        ' The same value again (as VB writes back a property passed ByRef) leaves the row as it is.
        If Object.Equals(row(i), v) Then Return
        If LockType = LockTypeEnum.adLockReadOnly Then Throw ReadOnlyError()
        If m_Original Is Nothing Then m_Original = row.Clone()
        row(i) = v
        If Not m_Changed.Contains(i) Then m_Changed.Add(i)
    End Sub

    Private Sub Check()
        If Not m_Open Then Throw Connection.AdoError(3704, "Operation is not allowed when the object is closed.")
    End Sub

    Private Function Current() As Object()
        If EOF Then Throw Connection.AdoError(3021, "Either BOF or EOF is True, or the current record has been deleted. Requested operation requires a current record.")
        Return m_Rows(m_Pos)
    End Function

    Private Shared Function ReadOnlyError() As Exception
        Return Connection.AdoError(3251, "Current Recordset does not support updating. This may be a limitation of the provider, or of the selected locktype.")
    End Function
End Class

Public Class Fields
    Private ReadOnly m_Rs As Recordset

    Friend Sub New(ByVal rs As Recordset)
        m_Rs = rs
    End Sub

    Default Public ReadOnly Property Item(ByVal Index As Object) As Field
        Get
            Dim i As Integer
            If TypeOf Index Is String Then
                i = m_Rs.Names.FindIndex(Function(n) String.Equals(n, Index, StringComparison.OrdinalIgnoreCase))
            Else
                i = CInt(Index)
            End If
            If i < 0 Or i >= Count Then Throw Connection.AdoError(3265, "Item cannot be found in the collection corresponding to the requested name or ordinal.")
            Return New Field(m_Rs, i)
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return m_Rs.Names.Count
        End Get
    End Property
End Class

Public Class Field
    Private ReadOnly m_Rs As Recordset
    Private ReadOnly m_Index As Integer

    Friend Sub New(ByVal rs As Recordset, ByVal index As Integer)
        m_Rs = rs
        m_Index = index
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return m_Rs.Names(m_Index)
        End Get
    End Property

    Public Property Value As Object
        Get
            Return m_Rs.GetValue(m_Index)
        End Get
        Set(ByVal v As Object)
            m_Rs.SetValue(m_Index, v)
        End Set
    End Property
End Class
