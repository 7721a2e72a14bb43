Public Class frm_contatos

    ' Lists the central phonebook that sf_check_conatos keeps in frm_softphone.lista_contatos
    ' ({nome, numero}); it is fetched at each start, so the list is read each time the form loads.
    Private Sub frm_contatos_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lst_contatos.Items.Clear()
        For Each contato As String() In frm_softphone.lista_contatos
            lst_contatos.Items.Add(New ListViewItem(contato))
        Next
    End Sub

    ' A double-click puts the number in the display and dials it.
    Private Sub lst_contatos_DoubleClick(sender As Object, e As EventArgs) Handles lst_contatos.DoubleClick
        If lst_contatos.SelectedItems.Count = 0 Then Return
        frm_softphone.lbl_display.Text = lst_contatos.SelectedItems(0).SubItems(1).Text
        frm_softphone.softphone_chamar(False)
    End Sub

End Class
