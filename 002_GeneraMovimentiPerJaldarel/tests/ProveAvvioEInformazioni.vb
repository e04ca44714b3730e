''' <summary>
''' The access log and the update check of the start, and the About window.
''' </summary>
Public Class ProveAvvioEInformazioni

    <Fact>
    Sub LogDiAccessoAggiungeUnaRigaConUtenteEData()
        ' The log sits in the test host's startup folder, and any lines already there are read
        ' first so that only the appended one is checked.
        Dim Registro = Application.StartupPath & "\Accessi.txt"
        Dim Prima = If(IO.File.Exists(Registro), IO.File.ReadAllLines(Registro), {})
        LogDiAccesso()

        Dim Dopo = IO.File.ReadAllLines(Registro)
        ' The earlier lines must stay unchanged, with exactly one new line after them.
        Assert.Equal(Prima.Concat({Dopo.Last()}), Dopo)
        ' Today is turned into text with the current culture, so the expected prefix follows the
        ' machine's date format.
        Assert.StartsWith("Accesso di " & Environment.UserName & " " & Today & " ", Dopo.Last())
        ' The test host's own folder: a log that the test began is removed.
        If Prima.Length = 0 Then IO.File.Delete(Registro)
    End Sub

    <Fact>
    Sub LaPrioritaSalvataDaOKSiRileggeAllaRiapertura()
        Dim Prima = GetSetting("ZallaFenLiveUpdate", "GMO", "Priorità")
        Try
            Dim Finestra As New frmAbout
            Finestra.Show()
            ' With no saved priority the slider starts at 8; otherwise it shows the stored value.
            Assert.Equal(If(Prima = "", 8, CInt(Prima)), Finestra.sldPriorita.Value)
            Finestra.sldPriorita.Value = 3
            ' OK must store the slider value and dispose the window, so a new instance reads 3
            ' back.
            Finestra.cmdOK.PerformClick()
            Assert.True(Finestra.IsDisposed)

            Finestra = New frmAbout
            Finestra.Show()
            Assert.Equal(3, Finestra.sldPriorita.Value)
            Finestra.Close()
        Finally
            ' The user's registry value is put back, or deleted if there was none.
            If Prima = "" Then DeleteSetting("ZallaFenLiveUpdate", "GMO", "Priorità") Else SaveSetting("ZallaFenLiveUpdate", "GMO", "Priorità", Prima)
        End Try
    End Sub

    ''' <summary>
    ''' A newer version is told even at start; an equal one passes in silence at start and is
    ''' told by the About button.
    ''' </summary>
    <Fact>
    Sub LaVerificaAggiornamentiConfrontaLaVersioneDelSito()
        Dim Versione = GeneraMovimentiPerJaldarel.My.MyProject.Application.Info.Version
        Dim FileVersione = IO.Path.GetTempFileName()
        Dim Prima = GetSetting("ZallaFenLiveUpdate", "GMO", "Sito")
        Dim Finestra As New frmAbout
        Try
            ' The update site is pointed at a temp file through a file URI, so the check reads the
            ' version from disk.
            SaveSetting("ZallaFenLiveUpdate", "GMO", "Sito", New Uri(FileVersione).AbsoluteUri)
            Finestra.Show()

            ' The revision raised by one makes the site newer, and one message is expected even
            ' from the start-time check.
            IO.File.WriteAllText(FileVersione, Versione.Major & "." & Versione.Minor & "." & (Versione.Revision + 1) & vbCrLf & "note" & vbCrLf)
            Assert.Equal({"Aggiornamento disponibile"}, ChiudendoMessaggi(Sub() ControlloAggiornamentoSito(True, Finestra)))

            ' With an equal version the start check shows nothing, while the About button still
            ' reports the result under its own caption.
            IO.File.WriteAllText(FileVersione, Versione.Major & "." & Versione.Minor & "." & Versione.Revision & vbCrLf)
            Assert.Empty(ChiudendoMessaggi(Sub() ControlloAggiornamentoSito(True, Finestra)))
            Assert.Equal({"Aggiornamenti"}, ChiudendoMessaggi(AddressOf Finestra.cmdVerificaAggiornamenti.PerformClick))
        Finally
            Finestra.Close()
            IO.File.Delete(FileVersione)
            If Prima = "" Then DeleteSetting("ZallaFenLiveUpdate", "GMO", "Sito") Else SaveSetting("ZallaFenLiveUpdate", "GMO", "Sito", Prima)
        End Try
    End Sub
End Class
