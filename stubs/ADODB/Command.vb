' Stand-in for ADODB.Command, Parameters and Parameter (ActiveX Data Objects, COM, not to be had here): a command
' text with ? placeholders run over System.Data.Odbc with its appended input parameters, in order.
Public Class Command
    Public Property ActiveConnection As Connection
    Public Property CommandText As String
    Public ReadOnly Property Parameters As New Parameters

    Public Function CreateParameter(Optional ByVal Name As String = "", Optional ByVal Type As DataTypeEnum = DataTypeEnum.adEmpty, Optional ByVal Direction As ParameterDirectionEnum = ParameterDirectionEnum.adParamInput, Optional ByVal Size As Integer = 0, Optional ByVal Value As Object = Nothing) As Parameter
        Return New Parameter With {.Name = Name, .Type = Type, .Direction = Direction, .Size = Size, .Value = Value}
    End Function

    ''' <summary>
    ''' The Parameters and Options arguments are ignored here. ADO takes a Parameters array as the
    ''' placeholder values, but this stub only ever sends the appended collection.
    ''' </summary>
    Public Function Execute(Optional ByRef RecordsAffected As Object = Nothing, Optional ByVal Parameters As Object = Nothing, Optional ByVal Options As Integer = -1) As Recordset
        Dim ps As New List(Of OdbcParameter)
        For Each p In Me.Parameters.List
            Dim o As New OdbcParameter(p.Name, If(p.Value, DBNull.Value))
            Select Case p.Type
                Case DataTypeEnum.adInteger : o.OdbcType = OdbcType.Int
                Case DataTypeEnum.adDate : o.OdbcType = OdbcType.DateTime
            End Select
            ps.Add(o)
        Next
        Dim rs As New Recordset
        RecordsAffected = ActiveConnection.Run(CommandText, ps, rs)
        Return rs
    End Function
End Class

Public Class Parameters
    Friend ReadOnly List As New List(Of Parameter)

    Public Sub Append(ByVal [Object] As Parameter)
        List.Add([Object])
    End Sub
End Class

Public Class Parameter
    Public Property Name As String
    Public Property Type As DataTypeEnum
    Public Property Direction As ParameterDirectionEnum
    Public Property Size As Integer
    Public Property Value As Object
End Class
