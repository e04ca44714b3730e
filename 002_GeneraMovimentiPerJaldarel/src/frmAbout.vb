''' <summary>
''' Shows a version label and a priority slider, restoring the slider from the per-user settings
''' store on load and saving it when OK closes the form. Moving the slider only refreshes the
''' version label, and the update-check button hands this form to ControlloAggiornamentoSito.
''' </summary>
Public Class frmAbout

    Private Sub cmdVerificaAggiornamenti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVerificaAggiornamenti.Click
        ControlloAggiornamentoSito(False, Me)
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Stored in the per-user VB settings store; Load reads it back.
        SaveSetting("ZallaFenLiveUpdate", "GMO", "Priorità", sldPriorita.Value)
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Pr As String
        Pr = GetSetting("ZallaFenLiveUpdate", "GMO", "Priorità")
        ' With no saved priority yet, the slider starts at 8.
        If Pr = "" Then Pr = "8"
        sldPriorita.Value = Pr

        AggiornaVersione()

    End Sub

    Private Sub sldPriorita_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles sldPriorita.ValueChanged
        AggiornaVersione()
    End Sub

    Private Sub AggiornaVersione()
        lblVerN.Text = "Versisone: " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Revision
    End Sub

End Class
