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
        Dim RE As Long
        RE = Err.Number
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

End Module
