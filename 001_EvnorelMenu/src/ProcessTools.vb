Imports System.IO

Namespace Global.Elvelix.Process

    Public Class ProcessTools

        ''' <summary>
        ''' Ends the processes whose parent is the process pid (read from /proc/[id]/stat: the
        ''' fourth field, after the name in brackets, is the parent id).
        ''' </summary>
        Public Shared Sub CloseChieldProcess(ByVal pid As Integer)
            Dim stat As String

            For Each d As String In Directory.GetDirectories("/proc")
                If IsNumeric(Path.GetFileName(d)) AndAlso File.Exists(d & "/stat") Then
                    Try
                        stat = File.ReadAllText(d & "/stat")
                        If Val(Split(Mid(stat, InStrRev(stat, ")") + 2), " ")(1)) = pid Then System.Diagnostics.Process.GetProcessById(CInt(Path.GetFileName(d))).Kill()
                    Catch ex As Exception
                        ' the process ended meanwhile
                    End Try
                End If
            Next
        End Sub

    End Class

End Namespace
