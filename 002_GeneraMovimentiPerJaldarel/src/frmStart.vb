' Splash form that prepares the application before the main form appears. Loading saves settings,
' waits for activation, quits without a license, opens the TMP database and starts Timer1. A tick
' or click closes the form, and closing runs the startup routines and shows the main form.
Imports RegistrazioneGMO

Public NotInheritable Class frmStart
    Private Sub frmStart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        Close()
    End Sub
    Private Sub frmStart_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Both close paths, timer and click, pass through here, so these steps always run in this
        ' order before the main form opens.
        ControlloAggiornamentoSito(True, frmGeneraMovimentiPerJaldarel)
        LogDiAccesso()
        Conversioni()
        frmGeneraMovimentiPerJaldarel.Show()
        Cursor.Current = Cursors.Default

    End Sub
    Private Sub frmStart_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim R As New clsRegistrazioneGMO()
        Dim PATH As String

        'Constante globale di percorso eseguibile
        SaveSetting("GMO", "Costanti", "Applicazione", Application.StartupPath)

        Version.Text = "Versisone: " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Revision

        PATH = GetSetting("GMO", "Costanti", "Connessione")

        ' An empty setting means no folder was stored yet, so a default under common application
        ' data is built and saved.
        If Len(PATH) = 0 Then
            PATH = RestituisciCommonAppData()
            PATH = PATH & "\MondoAbaco\GMO"

            SaveSetting("GMO", "Costanti", "Connessione", PATH)

        End If

        R.ControlloAttivazione()
        Cursor.Current = Cursors.Default

        ' DoEvents keeps the form responsive while polling until activation finishes.
        Do Until R.FinitoAttivazione()
            Application.DoEvents()
        Loop


        ' End stops the process at once, skipping FormClosing and the main form.
        If Not R.PresenzaLicenza() Then
            End
        End If
        R = Nothing

        Cursor.Current = Cursors.Default

        TMP.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & PATH & "\TMP.mdb;Persist Security Info=False;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER;"
        TMP.Open()

        Timer1.Enabled = True

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Me.Close()

    End Sub

End Class
