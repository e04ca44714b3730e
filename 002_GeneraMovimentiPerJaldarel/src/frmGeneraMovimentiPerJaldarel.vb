''' <summary>
''' Main window whose generate button passes the destination folder, simplified flag, fixed
''' protocol, account-forcing flag and revenue account to ExportJaldarelNew, and whose information
''' button opens frmAbout modally.
''' </summary>
Public Class frmGeneraMovimentiPerJaldarel

    Private Sub cmdGenera_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGenera.Click
        ' Professionisti and UltimoNrpartita are never read by the export.
        ExportJaldarelNew(txtDestinazione.Text, chkSemplificata.Checked, False, 0, txtProtocolloPart.Text, chkForzaturaConto.Checked, txtRicavi.Text)
    End Sub

    Private Sub cmdInformazioni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInformazioni.Click
        frmAbout.ShowDialog(Me)
    End Sub

End Class
