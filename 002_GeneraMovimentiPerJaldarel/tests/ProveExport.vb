Imports Mono.Data.Sqlite

''' <summary>
''' The export as the main window runs it, begun behind the licence check: TMP opened as frmStart
''' opens it, brought to the program's structure by Conversioni and filled with three
''' registrations (an invoice, a credit note in negative amounts, a condominio invoice).
''' </summary>
Public Class ProveExport
    Implements IDisposable

    Private ReadOnly Cartella As String = IO.Path.Combine(IO.Path.GetTempPath(), "ProveExport" & Guid.NewGuid().ToString("N"))
    Private ReadOnly Finestra As frmGeneraMovimentiPerJaldarel = GeneraMovimentiPerJaldarel.My.MyProject.Forms.frmGeneraMovimentiPerJaldarel
    ' Company's fiscal code, VAT number and name, then the year three times.
    Private Const Testa As String = "01234567890     01234567890STUDIO ROSSI SRL                                  242424"
    Private ReadOnly Coda As String = "00M" & Space(8) & "10000" & Space(31)

    Public Sub New()
        IO.Directory.CreateDirectory(Cartella)
        TMP.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Cartella & "\TMP.mdb;Persist Security Info=False;"
        TMP.Open()
        Conversioni()
        Using Db As New SqliteConnection("Data Source=" & IO.Path.Combine(Cartella, "TMP.mdb"))
            Db.Open()
            Inserisci(Db, "PN", 1, 1, #3/5/2024#, "Fattura", "45", "CLIENTE", "rossi01", 122.12, 0, "", "22")
            Inserisci(Db, "PN", 1, 2, #3/5/2024#, "Fattura", "45", "RICAVO", "", 0, 100.1, "", "22")
            Inserisci(Db, "PN", 1, 3, #3/5/2024#, "Fattura", "45", "IVA", "", 0, 22.02, "", "22")
            Inserisci(Db, "IVA", 1, 1, 100.1, 22.02, "22")
            Inserisci(Db, "PN", 2, 1, #3/6/2024#, "Nota di credito", "7", "CLIENTE", "BIANCHI", -61, 0, "", "22")
            Inserisci(Db, "PN", 2, 2, #3/6/2024#, "Nota di credito", "7", "400200", "", 0, -50, "", "22")
            Inserisci(Db, "PN", 2, 3, #3/6/2024#, "Nota di credito", "7", "IVA", "", 0, -11, "", "22")
            Inserisci(Db, "IVA", 2, 1, -50, -11, "22")
            Inserisci(Db, "PN", 3, 1, #3/7/2024#, "Fattura", "12", "CLIENTE", "CONDOM", 33, 0, "CONDOMINIO", "10")
            Inserisci(Db, "PN", 3, 2, #3/7/2024#, "Fattura", "12", "RICAVO", "", 0, 30, "", "10")
            Inserisci(Db, "PN", 3, 3, #3/7/2024#, "Fattura", "12", "IVA", "", 0, 3, "", "10")
            Inserisci(Db, "IVA", 3, 1, 30, 3, "10")
            Inserisci(Db, "CLIENTI", "rossi01", "RSSMRA80A01H501U", "", "Mario Rossi", "Via Roma", "1", "Roma", "00187")
            Inserisci(Db, "CLIENTI", "BIANCHI", "BNCLGU70B02F205X", "09876543210", "Luigi Bianchi", "Via Po", "2", "Torino", "10121")
            Inserisci(Db, "CLIENTI", "CONDOM", "9123456789012345", "", "Condominio Aurora", "Via Verdi", "3", "Milano", "20121")
            Inserisci(Db, "CLIENTI", "ACME", "01234567890", "01234567890", "Acme S.p.A.", "Via Dante", "4", "Napoli", "80100")
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Finestra.Close()
        TMP.Close()
        IO.Directory.Delete(Cartella, True)
    End Sub

    Private Shared Sub Inserisci(ByVal Db As SqliteConnection, ByVal Tabella As String, ByVal ParamArray Valori() As Object)
        Using Comando As New SqliteCommand(Db)
            Comando.CommandText = "INSERT INTO " & Tabella & " VALUES (" & String.Join(", ", Valori.Select(Function(V, I) "@p" & I)) & ")"
            For I = 0 To Valori.Length - 1
                Comando.Parameters.AddWithValue("@p" & I, Valori(I))
            Next
            Comando.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Fills the main window, clicks its button and returns the captions of the messages.</summary>
    Private Function Esporta(ByVal Semplificata As Boolean, ByVal ProtocolloPart As String, ByVal ForzaturaConto As Boolean) As List(Of String)
        Finestra.Show()
        Finestra.cmbRagioneSociale.Text = "STUDIO ROSSI SRL"
        Finestra.txtCodiceFiscale.Text = "01234567890"
        Finestra.txtPartitaIva.Text = "01234567890"
        Finestra.txtDato0.Text = "100"
        Finestra.txtDato1.Text = "120"
        Finestra.txtDato2.Text = "110100"
        Finestra.txtDato3.Text = "260100"
        Finestra.txtDato4.Text = "999999"
        Finestra.txtDato5.Text = "1"
        Finestra.txtRicavi.Text = "400100"
        Finestra.txtDestinazione.Text = Cartella
        Finestra.chkSemplificata.Checked = Semplificata
        Finestra.txtProtocolloPart.Text = ProtocolloPart
        Finestra.chkForzaturaConto.Checked = ForzaturaConto
        Return ChiudendoMessaggi(AddressOf Finestra.cmdGenera.PerformClick)
    End Function

    Private Shared Function Righe(ByVal NomeFile As String) As String()
        Return IO.File.ReadAllLines(Environment.GetEnvironmentVariable("TEMP") & "\AbacoApp\" & NomeFile)
    End Function

    <Fact>
    Sub LExportOrdinarioScriveMovimentiIvaEClienti()
        ' The zip component's licence check refuses the placeholder code: that is reported, and
        ' the export is not called done.
        Assert.Equal({"Controllo:"}, Esporta(False, "", False))

        Dim Movim = Righe("movim")
        Assert.Equal(9, Movim.Length)
        Assert.All(Movim, Sub(R) Assert.Equal(215, R.Length))
        Assert.Equal(Testa & "VN0000001001240305110100ROSSI00301" & "0000045" & "1R00000100" & "0P0000000012212D" & "Fattura".PadRight(30) & "2403050000045 " & Space(21), Movim(0))
        ' RICAVO takes the revenue account, IVA the VAT account; both carry no customer.
        Assert.Equal("0000001002240305400100      030100000451R00000100" & "0P0000000010010A", Mid(Movim(1), 86, 65))
        Assert.Equal("260100      ", Mid(Movim(2), 102, 12))
        ' Credit note: its causale, and negative amounts as "N" with positive cents.
        Assert.Equal("0000002001240306110100BIANCH0301" & "0000007" & "1R00000120" & "0N0000000006100D", Mid(Movim(3), 86, 65))
        Assert.Equal("400200      ", Mid(Movim(4), 102, 12))
        Assert.Equal("N0000000005000A", Mid(Movim(4), 136, 15))
        ' Condominio: the fixed causale replaces the typed one.
        Assert.Equal("0000003001240307110100CONDOM0301" & "0000012" & "1R00000230" & "0P0000000003300D", Mid(Movim(6), 86, 65))

        Dim Ivamov = Righe("ivamov")
        Assert.Equal({
            Testa.Substring(0, 77) & "000000101P0000000010010P000000000220200100" & "22 " & Coda,
            Testa.Substring(0, 77) & "000000201P0000000005000P000000000110000120" & "22 " & Coda,
            Testa.Substring(0, 77) & "000000301P0000000003000P000000000030000230" & "10 " & Coda}, Ivamov)
        Assert.All(Ivamov, Sub(R) Assert.Equal(169, R.Length))

        ' Every customer, ordered by code, with its type: "S" without a 16-character fiscal
        ' code, "D" with a VAT number, "A" for a fiscal code that starts with 9, else "P".
        Dim Clisisp = Righe("clisisp")
        Assert.All(Clisisp, Sub(R) Assert.Equal(302, R.Length))
        Assert.Equal({"ACME  S", "BIANCHD", "CONDOMA", "ROSSI0P"}, Clisisp.Select(Function(R) Left(R, 6) & Mid(R, 34, 1)))
        Assert.Equal("ROSSI0RSSMRA80A01H501U" & Space(11) & "P" & "Mario Rossi".PadRight(50) & "Via Roma".PadRight(28) & "1      " & "Roma".PadRight(35) & "00187" & Space(143), Clisisp(3))
    End Sub

    <Fact>
    Sub UnNumeroTroppoLungoEUnClienteConCampiVuotiNonPrendonoValoriAltrui()
        Using Db As New SqliteConnection("Data Source=" & IO.Path.Combine(Cartella, "TMP.mdb"))
            Db.Open()
            Inserisci(Db, "PN", 4, 1, #3/8/2024#, "Fattura", "12345678", "CLIENTE", "ZETA", 11, 0, "", "10")
            Inserisci(Db, "IVA", 4, 1, 10, 1, "10")
            Inserisci(Db, "CLIENTI", "ZETA", DBNull.Value, DBNull.Value, "Zeta", DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value)
        End Using
        Esporta(False, "", False)

        ' An 8-digit document number keeps its last seven digits, as protocol and as number.
        Dim Movim = Righe("movim")
        Assert.Equal("2345678", Mid(Movim(9), 118, 7))
        Assert.Equal("2345678", Mid(Movim(9), 187, 7))
        ' Empty columns are written blank (CAP as zeros), not with the previous customer's values.
        Assert.Equal("ZETA  " & Space(27) & "S" & "Zeta".PadRight(50) & Space(70) & "00000" & Space(143), Righe("clisisp")(3))
    End Sub

    <Fact>
    Sub UnErroreFermaLExportSenzaDirloRiuscito()
        Using Db As New SqliteConnection("Data Source=" & IO.Path.Combine(Cartella, "TMP.mdb"))
            Db.Open()
            Inserisci(Db, "PN", 4, 1, #3/8/2024#, "Fattura", DBNull.Value, "CLIENTE", "ZETA", 11, 0, "", "10")
            Inserisci(Db, "IVA", 4, 1, 10, 1, "10")
        End Using
        Dim Registro = Application.StartupPath & "\GMO.txt"
        Dim Prima = IO.File.Exists(Registro)
        Dim Messaggi = Esporta(False, "", False)
        If Not Prima Then IO.File.Delete(Registro)

        ' The error is reported and the export stops there: the files are closed without a
        ' record carrying the previous document's number, and nothing is zipped or called done.
        Assert.Equal(1, Messaggi.Count)
        Assert.EndsWith("Export B.Point", Messaggi(0))
        Assert.Equal(9, Righe("movim").Length)
    End Sub

    <Fact>
    Sub ConversioniPassaOltreLeTabelleGiaPresenti()
        Assert.Empty(ChiudendoMessaggi(AddressOf Conversioni))
    End Sub

    <Fact>
    Sub LExportSemplificatoConProtocolloFissoScriveSoloLeRigheDelCliente()
        Esporta(True, "500", False)

        ' One entry record a registration, the protocol counted up from 500.
        Assert.Equal({"110100ROSSI00301" & "0000500", "110100BIANCH0301" & "0000501", "110100CONDOM0301" & "0000502"},
                     Righe("movim").Select(Function(R) Mid(R, 102, 23)))
        ' The VAT account comes from the registration's lines with the same VAT code: RICAVO
        ' gives the default account, a numeric account is taken as it is.
        Assert.Equal({"999999", "400200", "999999"}, Righe("ivamov").Select(Function(R) Mid(R, 127, 6)))
    End Sub

    <Fact>
    Sub ForzaturaContoMetteIlContoPredefinitoFuorchePerClienteEIva()
        Esporta(False, "", True)

        Assert.Equal({"110100ROSSI0", "999999      ", "260100      ", "110100BIANCH", "999999      ", "260100      ", "110100CONDOM", "999999      ", "260100      "},
                     Righe("movim").Select(Function(R) Mid(R, 102, 12)))
    End Sub
End Class
