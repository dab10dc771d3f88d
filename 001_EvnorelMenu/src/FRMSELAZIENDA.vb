''' <summary>
''' Lets the user pick the current company from the anazienda table. Load fills the list with "code
''' - name" rows and keeps the codes in Codici, in the same order, so a list index also indexes
''' Codici. OK or a double-click reopens the table and finds the row whose first field equals the
''' chosen code. LeggiAzienda runs, and then that open recordset, positioned on the chosen row,
''' becomes the global Azienda.
''' </summary>
Public Class FRMSELAZIENDA
    Private Codici As New List(Of String)

    ' Elenca le aziende (codice e ragione sociale) con la corrente selezionata.
    Private Sub FRMSELAZIENDA_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim rs As New ADODB.Recordset

        lstAziende.Items.Clear()
        Codici.Clear()
        rs.Open("select * from anazienda", oDb, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)
        Do While Not rs.EOF
            Codici.Add(NoNull(rs.Fields(0).Value))
            lstAziende.Items.Add(NoNull(rs.Fields(0).Value) & " - " & NoNull(rs.Fields(1).Value))
            rs.MoveNext()
        Loop
        rs.Close()
        ' IndexOf returns -1 when the current company's code is not listed, which leaves nothing
        ' selected.
        If Not Azienda Is Nothing Then lstAziende.SelectedIndex = Codici.IndexOf(NoNull(Azienda.Fields(0).Value))
    End Sub

    ' L'azienda scelta diventa il recordset globale Azienda, come lo lascia frminizionew.
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click, lstAziende.DoubleClick
        Dim rs As New ADODB.Recordset

        ' With no row selected, the click does nothing and the form stays open.
        If lstAziende.SelectedIndex < 0 Then Exit Sub
        rs.Open("select * from anazienda", oDb, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)
        Do While Not rs.EOF
            If NoNull(rs.Fields(0).Value) = Codici(lstAziende.SelectedIndex) Then
                LeggiAzienda()
                ' rs is left open and on the matching row, so Azienda.Fields(0) later reads the
                ' chosen company.
                Azienda = rs
                Exit Do
            End If
            rs.MoveNext()
        Loop
        ' The form closes even when no row matched the code.
        Me.Close()
    End Sub

    Private Sub cmdAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnnulla.Click
        Me.Close()
    End Sub

End Class
