' Stand-in for Microsoft.VisualBasic.Compatibility.VB6.Support (VB6 upgrade support, not to be had here):
' Format and ShowForm as the Evnorel code calls them, handing on to the Visual Basic runtime and Windows Forms.
Public Module Support
    Public Function Format(ByVal Expression As Object, Optional ByVal Style As String = "") As String
        ' VB6's Format reads a numeric string as a number, so "01012000" with "0#/##/####" gives "01/01/2000".
        If TypeOf Expression Is String AndAlso Style <> "" AndAlso IsNumeric(Expression) Then Expression = CDbl(Expression)
        Return Microsoft.VisualBasic.Strings.Format(Expression, Style)
    End Function

    ' Modal 1 shows the form as a dialog, as VB6's Show vbModal, over OwnerForm when one is given.
    Public Sub ShowForm(ByVal Form As Form, Optional ByVal Modal As Integer = 0, Optional ByVal OwnerForm As Form = Nothing)
        If Modal = 1 Then
            Form.ShowDialog(OwnerForm)
        Else
            Form.Show(OwnerForm)
        End If
    End Sub
End Module
