Imports ADODB

Module basModulo
    Public TMP As Connection = New Connection


    ''' <summary>
    ''' Call from an On Error handler while Err still holds the failure; logs to GMO.txt beside the
    ''' executable, and answering No ends the application.
    ''' </summary>
    Public Sub GestioneERRORE(NomeForm As String)
        Dim fs As IO.StreamWriter
        fs = IO.File.AppendText(Application.StartupPath & "\GMO.txt")
        fs.WriteLine("Errore nr." & Err.Number & ", " & Err.Description & Today & " " & TimeOfDay)
        fs.Flush()
        fs.Close()
        Dim rispo As Integer
        rispo = MsgBox("Errore N." & Err.Number & " Descrizione: " & Err.Description & " Continuare?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Errore: " & Err.Source & " " & NomeForm)
        If rispo = vbNo Then
            End
        End If
        On Error GoTo 0
    End Sub

    Public Function VerifyFile(ByVal FileName As String) As Boolean
        Return IO.File.Exists(FileName)
    End Function

    Public Function RestituisciCommonAppData() As String
        Dim Posizione As String

        ' A file named sviluppo beside the executable keeps data in the startup folder.
        If VerifyFile(Application.StartupPath & "\sviluppo") = False Then
            Posizione = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
        Else
            Posizione = Application.StartupPath
        End If

        Return Posizione
    End Function

    ''' <summary>
    ''' Brings TMP to the structure that the program reads, creating each missing table. A table
    ''' that already exists, as on every start after the first, is passed over.
    ''' </summary>
    Public Sub Conversioni()
        On Error GoTo ConversioniErr
        frmStart.lblConversioni.Visible = True
        frmStart.lblConversioni.Refresh()

        TMP.Execute("CREATE TABLE PN (NTestata LONG, Rigo LONG, Data DATETIME, Tipo TEXT(50), NUMERO TEXT(20), Conto TEXT(20), CLIENTE TEXT(20), DARE DOUBLE, AVERE DOUBLE, ALTRO TEXT(50), CODICEIVA TEXT(10))")
        TMP.Execute("CREATE TABLE IVA (NTestata LONG, Rigo LONG, IMPONIBILE DOUBLE, IMPOSTA DOUBLE, CODICEIVA TEXT(10))")
        TMP.Execute("CREATE TABLE CLIENTI (CODICEANA TEXT(20), CODICEFISCALE TEXT(16), PARTITAIVA TEXT(11), RAGIONESOCIALE TEXT(100), INDIRIZZO TEXT(100), NUMEROCIVICO TEXT(10), COMUNE TEXT(50), CAP TEXT(5))")
        TMP.Execute("CREATE TABLE AttivazioneDB (AttivazioneDB DATETIME)")

        frmStart.lblConversioni.Visible = False
        Exit Sub
ConversioniErr:
        If InStr(Err.Description, "already exists", CompareMethod.Text) = 0 Then
            GestioneERRORE("Conversioni")
        End If
        Resume Next
    End Sub

    ''' <summary>
    ''' Appends the user's name, the date and the time to Accessi.txt, beside GMO.txt.
    ''' </summary>
    Public Sub LogDiAccesso()
        Dim fs As IO.StreamWriter
        fs = IO.File.AppendText(Application.StartupPath & "\Accessi.txt")
        fs.WriteLine("Accesso di " & Environment.UserName & " " & Today & " " & TimeOfDay)
        fs.Flush()
        fs.Close()
    End Sub

    ''' <summary>
    ''' Update check: the first line of the text at the update site's address is the newest version,
    ''' as Major.Minor.Revision. A newer version is always told; an up-to-date program, an unset
    ''' address or a failed download only when Automatico is False.
    ''' </summary>
    Public Sub ControlloAggiornamentoSito(ByVal Automatico As Boolean, ByVal Finestra As Form)
        Dim Sito As String
        Dim Testo As String
        Dim Parti() As String
        Dim Ultima As Version
        Dim Attuale As Version

        Sito = GetSetting("ZallaFenLiveUpdate", "GMO", "Sito")
        If Sito = "" Then
            If Automatico = False Then
                MessageBox.Show(Finestra, "Indirizzo del sito degli aggiornamenti non impostato.", "Aggiornamenti", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Exit Sub
        End If

        Try
            Using Client As New Net.WebClient
                Testo = Client.DownloadString(Sito)
            End Using
            Parti = Split(Split(Testo, vbLf)(0).Trim(), ".")
            Ultima = New Version(CInt(Parti(0)), CInt(Parti(1)), CInt(Parti(2)))
        Catch ex As Exception
            If Automatico = False Then
                MessageBox.Show(Finestra, "Verifica degli aggiornamenti non riuscita: " & ex.Message, "Aggiornamenti", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Exit Sub
        End Try

        ' The forms show the version as Major.Minor.Revision.
        Attuale = New Version(My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Revision)
        If Ultima > Attuale Then
            MessageBox.Show(Finestra, "È disponibile la versione " & Ultima.ToString() & " del programma; quella in uso è la " & Attuale.ToString() & ".", "Aggiornamento disponibile", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ElseIf Automatico = False Then
            MessageBox.Show(Finestra, "Il programma è aggiornato alla versione " & Attuale.ToString() & ".", "Aggiornamenti", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

End Module
