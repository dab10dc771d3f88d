Imports ADODB
''' <summary>
''' Lists the notices held in hAvvisi and starts the program that matches the one double-clicked.
''' </summary>
Public Class frmAvvisi

    Private Sub frmAvvisi_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim itmX As System.Windows.Forms.ListViewItem
        Dim avInf As DictionaryEntry

        Try
            lvwAvvisi.Clear()
            For Each avInf In hAvvisi
                ' The entry's value is the visible text, and its key becomes the item Name, which
                ' the double-click handler reads back.
                itmX = New System.Windows.Forms.ListViewItem(avInf.Value.ToString, 0)
                itmX.Name = avInf.Key.ToString
                itmX.SubItems.Add(avInf.Key.ToString)
                lvwAvvisi.Items.Add(itmX)
            Next
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub lvwAvvisi_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvwAvvisi.MouseDoubleClick
        Dim chiave As String
        Try
            ' With nothing selected, SelectedItems(0) throws, so the message is shown and the form
            ' stays open.
            chiave = lvwAvvisi.SelectedItems(0).Name
            ' Keys other than "1" to "3" start nothing but still close the form.
            Select Case chiave
                Case "1"
                    Shell(DirectoryLavoro + "\evnorelpiattaforma /az:" + Azienda.Fields(0).Value + " /pr:avvisi", AppWinStyle.NormalFocus)
                Case "2"
                    Shell(DirectoryLavoro + "\evnorelold /az:" + Azienda.Fields(0).Value + " /pr:contrmanucasse", AppWinStyle.NormalFocus)
                Case "3"
                    Shell(DirectoryLavoro + "\evnorelold /az:" + Azienda.Fields(0).Value + " /pr:frontalini", AppWinStyle.NormalFocus)
            End Select
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Exit Sub
        End Try
        Me.Close()
    End Sub

End Class
