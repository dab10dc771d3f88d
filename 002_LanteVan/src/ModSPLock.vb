' Computes the next key for a table by reading a column's maximum through an ADODB recordset, and
' declares the Win32 cursor-position call with the point structure it fills.
Imports ADODB

Module ModSPLock

    ''' <summary>
    ''' Writes the mouse cursor's screen coordinates into the POINTAPI passed by reference.
    ''' </summary>
    Public Declare Function GetCursorPos Lib "user32" (ByRef lpPoint As POINTAPI) As Integer
    Public pt As POINTAPI

    ' returns max ID + 1 in a table as data type provided
    ' in Fields(0).value of the Recordset
    Public Function fnGetMaxID(ByVal Connection As ADODB.Connection, _
                                ByVal TableName As String, _
                                ByVal FieldName As String) As Object

        Dim sSQL As String
        Dim oRS As Recordset
        Dim ID As Object

        sSQL = "SELECT MAX(" & FieldName & ") FROM " & TableName
        oRS = New ADODB.Recordset
        oRS.Open(sSQL, Connection)

        If Not oRS.EOF Then
            ' An empty table still returns one row whose MAX is DBNull, so numbering starts at 1;
            ' a maximum of 41 yields 42.
            If IsDBNull(oRS.Fields(0).Value) Then
                ID = 1
            Else
                ID = oRS.Fields(0).Value + 1
            End If
        Else
            ID = 1
        End If

        oRS.Close()
        oRS = Nothing
        fnGetMaxID = ID

    End Function

    Structure POINTAPI
        Dim x As Integer
        Dim y As Integer
    End Structure

End Module
