' Builds three fixed-width ASCII text files from the PN, IVA and CLIENTI tables read through the
' TMP connection, then zips them into S2S.zip in the chosen folder. ExportJaldarelNew walks each
' PN header (NTestata) in date order and writes one movim record per journal row, then one ivamov
' record per IVA row of that header, and finally one clisisp record per customer. Every field
' passes through FormattaStringaCPosizionali, which pads or cuts it to its width.
' ConvContoinJaldarel turns account names into 6-digit codes taken from the form's text boxes.
' ConvertiSegnoMenoInPiu strips the sign so that a separate P/N flag carries it.
Imports System.IO
Imports System.Text
Imports Chilkat
Imports ADODB

Module basExportJaldarel
    ''' <summary>
    ''' Destinazione is the folder that receives S2S.zip. When Semplificata is True, movim gets a
    ''' record only for customer rows, and ivamov looks up a real account per VAT code. A non-empty
    ''' ProtocolloPart is the first protocol number, raised by one per header. When it is empty, the
    ''' protocol is taken from each row's NUMERO. ForzaturaConto makes every account other than
    ''' CLIENTE and IVA resolve to txtDato4, and ContoDef is the fallback account.
    ''' </summary>
    Public Sub ExportJaldarelNew(ByVal Destinazione As String, ByVal Semplificata As Boolean, ByVal Professionisti As Boolean, ByVal UltimoNrpartita As Long, ByVal ProtocolloPart As String, ByVal ForzaturaConto As Boolean, ByVal ContoDef As String)
        Dim CampoClienteInIVA As Boolean
        Dim RS As New Recordset
        Dim RsPn As New Recordset
        Dim RSIva As New Recordset
        Dim TIPOREG As String
        Dim NumeroProvvisorioFattura As String
        Dim Conto As String
        Dim CodiceEsercizio As String
        Dim DareAvere As String
        Dim Data As String
        Dim Numero As String
        Dim ProtocolloRegistrazione As String
        Dim NomeCliente As String
        Dim Setdoppiosegno As String
        Dim CampoContoIVAValorizzato As String
        Dim SpazioProtocollo As String
        Dim SpazioSemplificata As String
        Dim CausaleDC As String
        Dim numeretto As String
        Dim Padding As String
        Dim NonRilevanteIva As String
        Dim SpaziIva As String
        Dim StringaCausale As String
        Dim TipoRegistrazione As String
        Dim Descrizione As String
        Dim RsCondo As New Recordset
        ' After GestioneERRORE runs, the export stops: the files written so far are closed,
        ' and nothing is zipped or reported as done.
        On Error GoTo EXPORTErr
        Dim i As Integer

        Cursor.Current = Cursors.WaitCursor
        Dim rigadicimposta As Boolean
        Dim Condominio As Boolean

        Dim StringaMovimento(28) As String
        Dim StringaIva(25) As String
        Dim StringaCliente(19) As String

        Dim TestoDaScrivere As String = ""

        ' The whole folder is deleted and recreated because CreaFileZip zips everything in it.
        ' This way the archive holds only the files written by this run.
        Dim DirTMP As String = System.Environment.GetEnvironmentVariable("TEMP") & "\AbacoApp"

        If System.IO.Directory.Exists(DirTMP) Then
            System.IO.Directory.Delete(DirTMP, True)
        End If
        System.IO.Directory.CreateDirectory(DirTMP)

        If System.IO.File.Exists(DirTMP & "\movim") Then
            Kill(DirTMP & "\movim")
        End If

        If System.IO.File.Exists(DirTMP & "\ivamov") Then
            Kill(DirTMP & "\ivamov")
        End If

        If System.IO.File.Exists(DirTMP & "\clisisp") Then
            Kill(DirTMP & "\clisisp")
        End If

        ' Append is False, so each run overwrites the file. ASCII encoding turns any non-ASCII
        ' character into '?', which keeps one byte per character and so keeps the fixed record
        ' widths intact.
        Dim objWriterMOV As IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(DirTMP & "\movim", False, System.Text.Encoding.ASCII)
        Dim objWriterIVA As IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(DirTMP & "\ivamov", False, System.Text.Encoding.ASCII)
        ' These values are set inside the per-row IVA block and are never reset per header. A
        ' header with no IVA rows therefore reuses the number, date, customer, TIPOREG and
        ' protocol of the last header that had IVA rows.
        Setdoppiosegno = ""
        numeretto = ""
        NumeroProvvisorioFattura = ""
        CodiceEsercizio = ""
        DareAvere = ""
        ProtocolloRegistrazione = ""
        Numero = ""
        Data = ""
        NomeCliente = ""
        CausaleDC = ""
        StringaCausale = ""
        TIPOREG = ""

        ' attacco sulla primanota cercando per numero nella testata
        RS = New Recordset
        ' Grouping on both NTestata and DATA yields one entry per header and date, in date order.
        ' A header whose rows carry two different dates would be visited, and exported, twice.
        RS.Open("SELECT NTestata FROM PN GROUP BY NTestata, DATA ORDER BY DATA", TMP, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)

        ' A fixed protocol is seeded once here. It is then advanced only at the end of each
        ' header, so all rows of one header share it.
        If Len(ProtocolloPart) > 0 Then
            ProtocolloRegistrazione = ProtocolloPart
        End If

        Do Until RS.EOF

            ' STESSO PROTOCOLLO

            RsPn = New Recordset
            RsPn.Open("SELECT * FROM PN WHERE NTestata=" & RS.Fields("NTESTATA").Value & " ORDER BY Rigo", TMP, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)

            Do Until RsPn.EOF

                ' Invoices and fee notes take the causal code from txtDato0 and credit notes from
                ' txtDato1, formatted as 5 digits (for example "12" becomes "00012"). Any other
                ' Tipo keeps the previous row's causal code.
                If RsPn.Fields("Tipo").Value = "Fattura" Then
                    CausaleDC = FormattaStringaCPosizionali(Trim(frmGeneraMovimentiPerJaldarel.txtDato0.Text), 5, "NU")
                ElseIf RsPn.Fields("Tipo").Value = "Parcella" Then
                    CausaleDC = FormattaStringaCPosizionali(Trim(frmGeneraMovimentiPerJaldarel.txtDato0.Text), 5, "NU")
                ElseIf RsPn.Fields("Tipo").Value = "Nota di credito" Then
                    CausaleDC = FormattaStringaCPosizionali(Trim(frmGeneraMovimentiPerJaldarel.txtDato1.Text), 5, "NU")
                End If

                Condominio = False

                ' The header counts as a condominium when any of its rows has ALTRO =
                ' 'CONDOMINIO'. The result is the same for every row of the header, and when it
                ' holds, the fixed codes below replace the form's causal codes.
                RsCondo = New Recordset
                RsCondo.Open("SELECT * FROM PN WHERE NTestata=" & RS.Fields("NTESTATA").Value & " AND ALTRO='CONDOMINIO'", TMP, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
                If Not RsCondo.EOF Then
                    Condominio = True
                End If
                RsCondo.Close()
                RsCondo = Nothing

                If Condominio = True Then
                    If RsPn.Fields("Tipo").Value = "Nota di credito" Then
                        CausaleDC = FormattaStringaCPosizionali("01200", 5, "NU")
                    Else
                        CausaleDC = FormattaStringaCPosizionali("230", 5, "NU")
                    End If

                End If

                TipoRegistrazione = "R" ' Stringa voluta dal cliente

                RSIva = New Recordset
                ' This IVA query is used here only to test whether the header has VAT rows. Only
                ' when it does are the document number, date, protocol and customer fields
                ' recomputed.
                RSIva.Open("SELECT * FROM IVA WHERE NTestata=" & RsPn.Fields("NTESTATA").Value & " ORDER BY Rigo", TMP, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)

                If Not RSIva.EOF Then ' la condizione della registrazione e' verificata ?
                    NumeroProvvisorioFattura = "03"
                    CodiceEsercizio = "1"
                    TIPOREG = "V"
                    numeretto = FormattaStringaCPosizionali(Trim(frmGeneraMovimentiPerJaldarel.txtDato5.Text), 2, "NU")
                    ' The date becomes six digits, two each for year, month and day.
                    Data = Format(RsPn.Fields("Data").Value, "yyMMdd")

                    ' A numeric NUMERO is right-aligned with zeros (42 becomes "0000042").
                    ' Otherwise it is left-aligned with spaces ("A12" becomes "A12    ").
                    If IsNumeric(RsPn.Fields("NUMERO").Value) = True Then
                        Numero = FormattaStringaCPosizionali(RsPn.Fields("NUMERO").Value, 7, "NU")
                    Else
                        Numero = FormattaStringaCPosizionali(RsPn.Fields("NUMERO").Value, 7, "AN")
                    End If

                    If Len(ProtocolloPart) = 0 Then
                        ' Automatic protocol: Numero is formatted again as numeric. A numeric
                        ' value is unchanged, while an alphanumeric one such as "A12    " fails
                        ' IsNumeric and becomes "0000000".
                        ProtocolloRegistrazione = FormattaStringaCPosizionali(Numero, 7, "NU")
                    Else
                        ProtocolloRegistrazione = FormattaStringaCPosizionali(ProtocolloRegistrazione, 7, "NU")
                    End If
                    CampoClienteInIVA = False
                    ' Only a row whose account is CLIENTE carries a customer code.
                    ' CampoClienteInIVA, which decides whether simplified mode writes the row, is
                    ' set only when that 6-character code is not blank.
                    Select Case UCase(RsPn.Fields("Conto").Value)
                        Case "CLIENTE"

                            NomeCliente = UCase(FormattaStringaCPosizionali(RsPn.Fields("CLIENTE").Value, 6, "AN"))
                            If Trim(NomeCliente) <> "" Then
                                CampoClienteInIVA = True
                            End If

                        Case Else
                            ' Six spaces keep the account-plus-customer field at 12
                            ' characters, since ConvContoinJaldarel returns exactly 6.
                            NomeCliente = "      "
                    End Select

                End If

                Padding = "000"
                ' DARE is tested before AVERE, and its sign picks P or N. For example, DARE -50
                ' gives side D and sign N, and the amount field later holds 5000. When both are
                ' zero on a VAT header, the row is exported as a positive balance: side A without
                ' a customer, D with one. When both are zero on a header without IVA rows, the
                ' previous row's flags stay.
                If RsPn.Fields("DARE").Value > 0 Then
                    DareAvere = "D"
                    Setdoppiosegno = "P"
                ElseIf RsPn.Fields("DARE").Value < 0 Then
                    Setdoppiosegno = "N"
                    DareAvere = "D"
                ElseIf RsPn.Fields("AVERE").Value > 0 Then

                    Setdoppiosegno = "P"
                    DareAvere = "A"
                ElseIf RsPn.Fields("AVERE").Value < 0 Then
                    Setdoppiosegno = "N"
                    DareAvere = "A"
                ElseIf TIPOREG = "V" Then 'è un saldo !!!! segno invertito
                    If Len(Trim(NomeCliente)) = 0 Then

                        Setdoppiosegno = "P"
                        DareAvere = "A"
                    Else
                        Setdoppiosegno = "P"
                        DareAvere = "D"
                    End If

                End If

                ' The description is the row's Tipo text, cut or padded to 30 characters.
                Descrizione = FormattaStringaCPosizionali(Left(RsPn.Fields("Tipo").Value, 30), 30, "AN")
                If Trim(Descrizione) = "" Then
                    Descrizione = Space(30)
                End If

                ' The numeric formatter can return more than 5 characters for a negative value
                ' ("-1234" formats as "-01234"), so the field is cut back to 5.
                If Len(CausaleDC) > 5 Then
                    CausaleDC = Mid(CausaleDC, 1, 5)
                End If

                ' In simplified mode only customer rows produce a movim record. In the other mode
                ' every journal row does. Both branches build the same 28 fields.
                If Semplificata = True Then

                    If CampoClienteInIVA = True Then
                        StringaMovimento(1) = FormattaStringaCPosizionali(frmGeneraMovimentiPerJaldarel.txtCodiceFiscale.Text, 16, "AN")
                        StringaMovimento(2) = FormattaStringaCPosizionali(frmGeneraMovimentiPerJaldarel.txtPartitaIva.Text, 11, "AN")
                        StringaMovimento(3) = FormattaStringaCPosizionali(frmGeneraMovimentiPerJaldarel.cmbRagioneSociale.Text, 50, "AN")
                        ' The two-digit year of the row date fills three consecutive 2-character
                        ' fields.
                        StringaMovimento(4) = FormattaStringaCPosizionali(Right(Year(RsPn.Fields("Data").Value), 2), 2, "NU") 'Codice TRASMISSIONE
                        StringaMovimento(5) = FormattaStringaCPosizionali(Right(Year(RsPn.Fields("Data").Value), 2), 2, "NU") 'Codice fisico des.
                        StringaMovimento(6) = FormattaStringaCPosizionali(Right(Year(RsPn.Fields("Data").Value), 2), 2, "NU") 'codice logico des
                        StringaMovimento(7) = TIPOREG
                        StringaMovimento(8) = "N"
                        ' The header number takes 7 digits and the row number 3. NU formatting
                        ' keeps the rightmost digits, so row 1234 becomes "234".
                        StringaMovimento(9) = FormattaStringaCPosizionali(RS.Fields("NTESTATA").Value, 7, "NU")
                        StringaMovimento(10) = FormattaStringaCPosizionali(RsPn.Fields("RIGO").Value, 3, "NU")
                        StringaMovimento(11) = Format(RsPn.Fields("Data").Value, "yyMMdd")
                        ' ConvContoinJaldarel ends the program when the account it resolves is not
                        ' 6 numeric characters.
                        StringaMovimento(12) = ConvContoinJaldarel(RsPn.Fields("Conto").Value, 1, ForzaturaConto, ContoDef) & NomeCliente ' si usa il valore della txtricavi forzare a 09
                        StringaMovimento(13) = NumeroProvvisorioFattura
                        StringaMovimento(14) = numeretto
                        StringaMovimento(15) = ProtocolloRegistrazione
                        StringaMovimento(16) = CodiceEsercizio
                        StringaMovimento(17) = TipoRegistrazione
                        StringaMovimento(18) = Padding
                        StringaMovimento(19) = CausaleDC
                        StringaMovimento(20) = "0"
                        StringaMovimento(21) = Setdoppiosegno
                        ' The amount is |DARE + AVERE| in hundredths, in 13 digits. For example,
                        ' AVERE 123.45 becomes 12345 and then "0000000012345". The direction lives
                        ' in fields 21 and 23.
                        StringaMovimento(22) = FormattaStringaCPosizionali(ConvertiSegnoMenoInPiu(RsPn.Fields("DARE").Value + RsPn.Fields("AVERE").Value) * 100, 13, "NU")
                        StringaMovimento(23) = DareAvere
                        StringaMovimento(24) = Descrizione
                        StringaMovimento(25) = Data
                        StringaMovimento(26) = FormattaStringaCPosizionali(Numero, 7, "AN")
                        StringaMovimento(27) = " "
                        StringaMovimento(28) = Space(21)

                        ' Index 0 of the array is never used. When every field has its usual
                        ' width, the concatenated record is 215 characters long.
                        TestoDaScrivere = ""
                        For i = 1 To 28
                            TestoDaScrivere = TestoDaScrivere & StringaMovimento(i)
                        Next
                        objWriterMOV.WriteLine(TestoDaScrivere)

                    End If

                Else
                    ' Same layout as the simplified branch, written for every row whatever its
                    ' account.
                    StringaMovimento(1) = FormattaStringaCPosizionali(frmGeneraMovimentiPerJaldarel.txtCodiceFiscale.Text, 16, "AN")
                    StringaMovimento(2) = FormattaStringaCPosizionali(frmGeneraMovimentiPerJaldarel.txtPartitaIva.Text, 11, "AN")
                    StringaMovimento(3) = FormattaStringaCPosizionali(frmGeneraMovimentiPerJaldarel.cmbRagioneSociale.Text, 50, "AN")
                    StringaMovimento(4) = FormattaStringaCPosizionali(Right(Year(RsPn.Fields("Data").Value), 2), 2, "NU") 'Codice TRASMISSIONE
                    StringaMovimento(5) = FormattaStringaCPosizionali(Right(Year(RsPn.Fields("Data").Value), 2), 2, "NU") 'Codice fisico des.
                    StringaMovimento(6) = FormattaStringaCPosizionali(Right(Year(RsPn.Fields("Data").Value), 2), 2, "NU") 'codice logico des
                    StringaMovimento(7) = TIPOREG
                    StringaMovimento(8) = "N"
                    StringaMovimento(9) = FormattaStringaCPosizionali(RS.Fields("NTESTATA").Value, 7, "NU")
                    StringaMovimento(10) = FormattaStringaCPosizionali(RsPn.Fields("RIGO").Value, 3, "NU")
                    StringaMovimento(11) = Format(RsPn.Fields("Data").Value, "yyMMdd")

                    StringaMovimento(12) = ConvContoinJaldarel(RsPn.Fields("Conto").Value, 1, ForzaturaConto, ContoDef) & NomeCliente ' si usa il valore della txtricavi forzare a 09

                    StringaMovimento(13) = NumeroProvvisorioFattura
                    StringaMovimento(14) = numeretto
                    StringaMovimento(15) = ProtocolloRegistrazione
                    StringaMovimento(16) = CodiceEsercizio
                    StringaMovimento(17) = TipoRegistrazione
                    StringaMovimento(18) = Padding
                    StringaMovimento(19) = CausaleDC
                    StringaMovimento(20) = "0"
                    StringaMovimento(21) = Setdoppiosegno
                    StringaMovimento(22) = FormattaStringaCPosizionali(ConvertiSegnoMenoInPiu(RsPn.Fields("DARE").Value + RsPn.Fields("AVERE").Value) * 100, 13, "NU")
                    StringaMovimento(23) = DareAvere
                    StringaMovimento(24) = Descrizione
                    StringaMovimento(25) = Data
                    StringaMovimento(26) = FormattaStringaCPosizionali(Numero, 7, "AN")
                    StringaMovimento(27) = " "
                    StringaMovimento(28) = Space(21)

                    TestoDaScrivere = ""
                    For i = 1 To 28
                        TestoDaScrivere = TestoDaScrivere & StringaMovimento(i)
                    Next
                    objWriterMOV.WriteLine(TestoDaScrivere)
                End If
                RSIva.Close()
                RSIva = Nothing
                ' CLng needs a numeric string here; otherwise an error sends control to EXPORTErr.
                ' In automatic mode this per-row increment is overwritten at the next row whenever
                ' the header has IVA rows, because the protocol is derived again from NUMERO.
                If Len(ProtocolloPart) = 0 Then
                    ProtocolloRegistrazione = CLng(ProtocolloRegistrazione) + 1L
                End If
                RsPn.MoveNext()
            Loop

            RsPn.Close()
            RsPn = Nothing

            ' With a fixed protocol the number advances once per header. For example, "15" covers
            ' every row of the first header, then becomes 16 and is formatted as "0000016" for the
            ' next one.
            If Len(ProtocolloPart) > 0 Then
                ProtocolloRegistrazione = CLng(ProtocolloRegistrazione) + 1L
            End If

            ' Second pass over the same header: one ivamov record per IVA row, in Rigo order.
            RSIva = New Recordset
            RSIva.Open("SELECT * FROM IVA WHERE NTestata=" & RS.Fields("NTESTATA").Value & " ORDER BY Rigo", TMP, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            While Not RSIva.EOF
                Condominio = False
                RsPn = New Recordset
                ' Tipo is read from the first journal row after row 1. When no such row exists,
                ' the sign and causal code keep the values of the previous IVA record.
                RsPn.Open("SELECT TOP 1 * FROM PN WHERE NTestata=" & RS.Fields("NTESTATA").Value & " AND RIGO>1 ORDER BY RIGO", TMP, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)

                If Not RsPn.EOF Then

                    ' Here Tipo is trimmed and compared without case. A credit note is normally N
                    ' and an invoice P, and a negative IMPONIBILE flips the sign. For example, a
                    ' credit note with IMPONIBILE -100 gets P.
                    If UCase(Trim(RsPn.Fields("Tipo").Value)) = "NOTA DI CREDITO" Then
                        Setdoppiosegno = "N"
                        If RSIva.Fields("IMPONIBILE").Value < 0 Then
                            Setdoppiosegno = "P"
                        End If
                        StringaCausale = FormattaStringaCPosizionali(Trim(frmGeneraMovimentiPerJaldarel.txtDato1.Text), 5, "NU")
                    Else
                        Setdoppiosegno = "P"
                        If RSIva.Fields("IMPONIBILE").Value < 0 Then
                            Setdoppiosegno = "N"
                        End If
                        StringaCausale = FormattaStringaCPosizionali(Trim(frmGeneraMovimentiPerJaldarel.txtDato0.Text), 5, "NU")
                    End If
                    RsCondo = New Recordset
                    RsCondo.Open("SELECT * FROM PN WHERE NTestata=" & RS.Fields("NTESTATA").Value & " AND ALTRO='CONDOMINIO'", TMP, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
                    If Not RsCondo.EOF Then
                        Condominio = True
                    End If
                    RsCondo.Close()
                    RsCondo = Nothing
                    If Condominio = True Then
                        ' Unlike the test above, this comparison uses the exact text "Nota di
                        ' credito".
                        If RsPn.Fields("Tipo").Value = "Nota di credito" Then
                            StringaCausale = FormattaStringaCPosizionali("01200", 5, "NU")
                        Else
                            StringaCausale = FormattaStringaCPosizionali("230", 5, "NU")
                        End If

                    End If
                End If
                RsPn.Close()

                CampoContoIVAValorizzato = "M"
                SpazioSemplificata = " "
                SpazioProtocollo = " "
                NonRilevanteIva = "   "
                SpaziIva = "   "

                ' Only simplified mode fills the 6-character account field of the IVA record. The
                ' non-simplified branch below leaves it blank.
                If Semplificata = True Then
                    Conto = frmGeneraMovimentiPerJaldarel.txtDato4.Text
                    rigadicimposta = False
                    If ForzaturaConto = False Then
                        RsPn = New Recordset
                        ' The journal rows sharing this VAT code are scanned for a revenue
                        ' account. Apostrophes are doubled so that the code stays a valid SQL
                        ' string literal.
                        RsPn.Open("SELECT * FROM PN WHERE NTestata=" & RS.Fields("NTESTATA").Value & " AND CODICEIVA='" & Replace(RSIva.Fields("CODICEIVA").Value & "", "'", "''") & "'", TMP, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)

                        While Not RsPn.EOF

                            If Not IsDBNull(RsPn.Fields("Conto").Value) Then
                                ' CLIENTE, IVA and RITENUTE rows are skipped, and RICAVO resets
                                ' the account to txtDato4. The first non-empty numeric account
                                ' wins and ends the scan.
                                Select Case RsPn.Fields("Conto").Value
                                    Case "CLIENTE", "IVA", "RITENUTE"
                                    Case "RICAVO"

                                        Conto = frmGeneraMovimentiPerJaldarel.txtDato4.Text
                                    Case Else
                                        If Len(RsPn.Fields("Conto").Value) > 0 Then
                                            If IsNumeric(RsPn.Fields("Conto").Value) Then
                                                Conto = RsPn.Fields("Conto").Value
                                                Exit While
                                            End If
                                        End If
                                End Select

                            End If
                            RsPn.MoveNext()
                        End While
                        RsPn.Close()
                        RsPn = Nothing

                        ' ContoDef is used when nothing was found. The result must be 6 numeric
                        ' characters, or End stops the whole application at once, leaving the
                        ' files partly written and creating no zip.
                        If Len(Conto) = 0 Then
                            Conto = ContoDef
                        End If

                        If IsNumeric(Conto) = False Then
                            MsgBox("Impossibile procedere perché nei movimenti contabili di abaco vi è una registrazione senza nessun conto valorizzato. Attenzione verrà chiuso il programma.", MsgBoxStyle.Critical, "Controllo")
                            End
                        ElseIf Len(Conto) <> 6 Then
                            MsgBox("Impossibile procedere perché nei movimenti contabili di abaco vi è una registrazione senza nessun conto valorizzato. Attenzione verrà chiuso il programma.", MsgBoxStyle.Critical, "Controllo")
                            End
                        End If
                        ' This flag stops the block below from writing the same IVA row a second
                        ' time. With ForzaturaConto True, the lookup is skipped and that block
                        ' writes the record with txtDato4 as the account.
                        rigadicimposta = True
                        StringaIva(1) = FormattaStringaCPosizionali(frmGeneraMovimentiPerJaldarel.txtCodiceFiscale.Text, 16, "AN")
                        StringaIva(2) = FormattaStringaCPosizionali(frmGeneraMovimentiPerJaldarel.txtPartitaIva.Text, 11, "AN")
                        StringaIva(3) = FormattaStringaCPosizionali(frmGeneraMovimentiPerJaldarel.cmbRagioneSociale.Text, 50, "AN")
                        StringaIva(4) = FormattaStringaCPosizionali(RS.Fields("NTESTATA").Value, 7, "NU")
                        StringaIva(5) = FormattaStringaCPosizionali(RSIva.Fields("RIGO").Value, 2, "NU")
                        StringaIva(6) = Setdoppiosegno 'Reg Sempl
                        ' Taxable amount and tax are both absolute values in hundredths, 13 digits
                        ' each. The sign flag precedes each one, so one sign is stored twice.
                        StringaIva(7) = FormattaStringaCPosizionali(ConvertiSegnoMenoInPiu(RSIva.Fields("IMPONIBILE").Value * 100), 13, "NU")
                        StringaIva(8) = Setdoppiosegno  'Reg Sempl E. P.-N.
                        StringaIva(9) = FormattaStringaCPosizionali(ConvertiSegnoMenoInPiu(RSIva.Fields("IMPOSTA").Value * 100), 13, "NU") 'Reg Sempl Imp
                        StringaIva(10) = FormattaStringaCPosizionali(StringaCausale, 5, "NU")
                        StringaIva(11) = FormattaStringaCPosizionali(RSIva.Fields("CODICEIVA").Value, 3, "AN")
                        StringaIva(12) = "00" 'Cod. Regs
                        StringaIva(13) = CampoContoIVAValorizzato
                        StringaIva(14) = SpazioSemplificata ' spazi
                        StringaIva(15) = FormattaStringaCPosizionali(Conto, 6, "AN")
                        StringaIva(16) = Space(1)
                        StringaIva(17) = "10000"
                        StringaIva(18) = NonRilevanteIva 'Non Rilevante Iva spazio
                        StringaIva(19) = SpaziIva
                        StringaIva(20) = SpazioProtocollo
                        StringaIva(21) = Space(2)
                        StringaIva(22) = Space(22)
                        ' When every field has its usual width, an IVA record is 169 characters
                        ' long. The IVA row number is kept to its last 2 digits.
                        TestoDaScrivere = ""
                        For i = 1 To 22
                            TestoDaScrivere = TestoDaScrivere & StringaIva(i)
                        Next
                        objWriterIVA.WriteLine(TestoDaScrivere)
                    End If

                    If rigadicimposta = False Then
                        StringaIva(1) = FormattaStringaCPosizionali(frmGeneraMovimentiPerJaldarel.txtCodiceFiscale.Text, 16, "AN")
                        StringaIva(2) = FormattaStringaCPosizionali(frmGeneraMovimentiPerJaldarel.txtPartitaIva.Text, 11, "AN")
                        StringaIva(3) = FormattaStringaCPosizionali(frmGeneraMovimentiPerJaldarel.cmbRagioneSociale.Text, 50, "AN")
                        StringaIva(4) = FormattaStringaCPosizionali(RS.Fields("NTESTATA").Value, 7, "NU")
                        StringaIva(5) = FormattaStringaCPosizionali(RSIva.Fields("RIGO").Value, 2, "NU")
                        StringaIva(6) = Setdoppiosegno
                        StringaIva(7) = FormattaStringaCPosizionali(ConvertiSegnoMenoInPiu(RSIva.Fields("IMPONIBILE").Value * 100), 13, "NU")
                        StringaIva(8) = Setdoppiosegno
                        StringaIva(9) = FormattaStringaCPosizionali(ConvertiSegnoMenoInPiu(RSIva.Fields("IMPOSTA").Value * 100), 13, "NU")
                        StringaIva(10) = FormattaStringaCPosizionali(StringaCausale, 5, "NU")
                        StringaIva(11) = FormattaStringaCPosizionali(RSIva.Fields("CODICEIVA").Value, 3, "AN")
                        StringaIva(12) = "00"
                        StringaIva(13) = CampoContoIVAValorizzato
                        StringaIva(14) = SpazioSemplificata
                        StringaIva(15) = FormattaStringaCPosizionali(Conto, 6, "AN")
                        StringaIva(16) = Space(1)
                        StringaIva(17) = "10000"
                        StringaIva(18) = NonRilevanteIva
                        StringaIva(19) = SpaziIva
                        StringaIva(20) = SpazioProtocollo
                        StringaIva(21) = Space(2)
                        StringaIva(22) = Space(22)
                        TestoDaScrivere = ""
                        For i = 1 To 22
                            TestoDaScrivere = TestoDaScrivere & StringaIva(i)
                        Next
                        objWriterIVA.WriteLine(TestoDaScrivere)
                    End If
                Else
                    StringaIva(1) = FormattaStringaCPosizionali(frmGeneraMovimentiPerJaldarel.txtCodiceFiscale.Text, 16, "AN")
                    StringaIva(2) = FormattaStringaCPosizionali(frmGeneraMovimentiPerJaldarel.txtPartitaIva.Text, 11, "AN")
                    StringaIva(3) = FormattaStringaCPosizionali(frmGeneraMovimentiPerJaldarel.cmbRagioneSociale.Text, 50, "AN")
                    StringaIva(4) = FormattaStringaCPosizionali(RS.Fields("NTESTATA").Value, 7, "NU")
                    StringaIva(5) = FormattaStringaCPosizionali(RSIva.Fields("RIGO").Value, 2, "NU")
                    StringaIva(6) = Setdoppiosegno
                    StringaIva(7) = FormattaStringaCPosizionali(ConvertiSegnoMenoInPiu(RSIva.Fields("IMPONIBILE").Value * 100), 13, "NU")
                    StringaIva(8) = Setdoppiosegno
                    StringaIva(9) = FormattaStringaCPosizionali(ConvertiSegnoMenoInPiu(RSIva.Fields("IMPOSTA").Value * 100), 13, "NU")
                    StringaIva(10) = FormattaStringaCPosizionali(StringaCausale, 5, "NU")
                    StringaIva(11) = FormattaStringaCPosizionali(RSIva.Fields("CODICEIVA").Value, 3, "AN")
                    StringaIva(12) = "00"
                    StringaIva(13) = CampoContoIVAValorizzato
                    StringaIva(14) = SpazioSemplificata
                    StringaIva(15) = Space(6)
                    StringaIva(16) = Space(1)
                    StringaIva(17) = "10000"
                    StringaIva(18) = NonRilevanteIva
                    StringaIva(19) = SpaziIva
                    StringaIva(20) = SpazioProtocollo
                    StringaIva(21) = Space(2)
                    StringaIva(22) = Space(22)
                    TestoDaScrivere = ""
                    For i = 1 To 22
                        TestoDaScrivere = TestoDaScrivere & StringaIva(i)
                    Next
                    objWriterIVA.WriteLine(TestoDaScrivere)
                End If
                RSIva.MoveNext()
            End While

            RSIva.Close()
            RSIva = Nothing

            RS.MoveNext()
        Loop

        ' Both writers must be closed, which flushes them, before the folder is zipped further
        ' down.
        objWriterMOV.Close()
        objWriterIVA.Close()
        RS.Close()
        RS = Nothing

        ' The customer file lists every row of CLIENTI, not only the customers used in the
        ' exported entries.
        Dim objwriter2 As IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(DirTMP & "\clisisp", False, System.Text.Encoding.ASCII)

        RsPn = New Recordset
        RsPn.Open("SELECT * FROM CLIENTI ORDER BY CODICEANA", TMP, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)

        Do Until RsPn.EOF

            ' Appending "" turns a Null field into an empty string before formatting, so missing
            ' data becomes blanks or zeros.
            StringaCliente(1) = UCase(FormattaStringaCPosizionali(RsPn.Fields("CODICEANA").Value & "", 6, "AN"))
            StringaCliente(2) = FormattaStringaCPosizionali(RsPn.Fields("CODICEFISCALE").Value & "", 16, "AN")
            StringaCliente(3) = FormattaStringaCPosizionali(RsPn.Fields("PARTITAIVA").Value & "", 11, "AN")
            ' The subject type defaults to S. A 16-character tax code starting with 8 or 9 gives
            ' A. Any other 16-character tax code gives D when an 11-character VAT number is
            ' present, and P otherwise.
            StringaCliente(4) = "S"
            If Len(Trim(StringaCliente(2))) = 16 Then
                If Mid(Trim(StringaCliente(2)), 1, 1) = "8" Then
                    StringaCliente(4) = "A"
                Else
                    If Mid(Trim(StringaCliente(2)), 1, 1) = "9" Then
                        StringaCliente(4) = "A"
                    Else
                        If Len(Trim(StringaCliente(3))) = 11 Then
                            StringaCliente(4) = "D"
                        Else
                            StringaCliente(4) = "P"
                        End If
                    End If
                End If
            End If

            StringaCliente(5) = FormattaStringaCPosizionali(RsPn.Fields("RAGIONESOCIALE").Value & "", 50, "AN")

            StringaCliente(6) = FormattaStringaCPosizionali(RsPn.Fields("INDIRIZZO").Value & "", 28, "AN")
            StringaCliente(7) = FormattaStringaCPosizionali(RsPn.Fields("NUMEROCIVICO").Value & "", 7, "AN")
            StringaCliente(8) = FormattaStringaCPosizionali(RsPn.Fields("COMUNE").Value & "", 35, "AN")
            StringaCliente(9) = FormattaStringaCPosizionali(RsPn.Fields("CAP").Value & "", 5, "NU")
            If Len(StringaCliente(9)) = 0 Then
                StringaCliente(9) = "00000"
            End If
            StringaCliente(10) = Space(35)
            StringaCliente(11) = Space(20)
            StringaCliente(12) = Space(20)
            StringaCliente(13) = Space(20)
            StringaCliente(14) = Space(4)
            StringaCliente(15) = Space(35)
            StringaCliente(16) = Space(2)
            StringaCliente(17) = Space(1)
            StringaCliente(18) = Space(4)
            StringaCliente(19) = Space(2)
            ' With every field at its width, a customer record is 302 characters long.
            TestoDaScrivere = ""
            For i = 1 To 19
                TestoDaScrivere = TestoDaScrivere & StringaCliente(i)
            Next

            objwriter2.WriteLine(TestoDaScrivere)

            RsPn.MoveNext()

        Loop
        objwriter2.Close()

        RsPn.Close()

        ' A trailing backslash is added so that the zip name can be appended directly.
        If Mid(Destinazione, Len(Destinazione), 1) <> "\" Then
            Destinazione = Destinazione & "\"
        End If

        ' Zip failures are reported inside CreaFileZip, which then returns False.
        If CreaFileZip(Destinazione & "S2S.zip") Then
            MsgBox("Exportazione files terminata con successo.", MsgBoxStyle.Information, "Export")
        End If

        Exit Sub
' The handler does not resume. After reporting the error it closes whichever writers were opened,
' and the procedure ends.
EXPORTErr:
        GestioneERRORE("Export B.Point")

        If objWriterMOV IsNot Nothing Then objWriterMOV.Close()
        If objWriterIVA IsNot Nothing Then objWriterIVA.Close()
        If objwriter2 IsNot Nothing Then objwriter2.Close()
    End Sub

    ''' <summary>
    ''' CLIENTE maps to txtDato2 and IVA to txtDato3. Any other account maps to txtDato4 when
    ''' forcing is on or the account is empty, and otherwise stays as given. The UCase applies only
    ''' to the Select: a result of exactly "RICAVO", or an empty one, becomes ContoDefault. For
    ''' example, "400100" without forcing returns "400100".
    ''' </summary>
    Private Function ConvContoinJaldarel(ByVal Conto As String, ByVal Tipo As Byte, ByVal Forzatura As Boolean, ByVal ContoDefault As String) As String
        Select Case UCase(Conto)
            Case "CLIENTE"
                ConvContoinJaldarel = frmGeneraMovimentiPerJaldarel.txtDato2.Text
            Case "IVA"
                ConvContoinJaldarel = frmGeneraMovimentiPerJaldarel.txtDato3.Text
            Case Else
                If Forzatura = True Then
                    ConvContoinJaldarel = frmGeneraMovimentiPerJaldarel.txtDato4.Text
                Else
                    If Len(Conto) = 0 Then
                        ConvContoinJaldarel = frmGeneraMovimentiPerJaldarel.txtDato4.Text
                    Else
                        ConvContoinJaldarel = Conto
                    End If
                End If
        End Select

        If ConvContoinJaldarel = "RICAVO" Then
            ConvContoinJaldarel = ContoDefault
        End If

        If Len(ConvContoinJaldarel) = 0 Then
            ConvContoinJaldarel = ContoDefault
        End If

        ' Any result that is not 6 numeric characters ends the application through End, so callers
        ' never receive an invalid account.
        If IsNumeric(ConvContoinJaldarel) = False Then
            MsgBox("Impossibile procedere perché nei movimenti contabili di abaco vi è una registrazione senza nessun conto valorizzato. Attenzione verrà chiuso il programma.", MsgBoxStyle.Critical, "Controllo")
            End
        ElseIf Len(ConvContoinJaldarel) <> 6 Then
            MsgBox("Impossibile procedere perché nei movimenti contabili di abaco vi è una registrazione senza nessun conto valorizzato. Attenzione verrà chiuso il programma.", MsgBoxStyle.Critical, "Controllo")
            End
        End If
    End Function

    ''' <summary>
    ''' Returns the absolute value, so -12.5 becomes 12.5. The callers carry the sign in a separate
    ''' P/N or D/A field.
    ''' </summary>
    Private Function ConvertiSegnoMenoInPiu(ByVal Importo As Double) As Double

        If Importo < 0 Then
            ConvertiSegnoMenoInPiu = Importo * -1
        Else
            ConvertiSegnoMenoInPiu = Importo
        End If
    End Function

    ''' <summary>
    ''' Zips every file in the temp export folder into NomeFileZip. On failure it shows
    ''' LastErrorText and returns False.
    ''' </summary>
    Private Function CreaFileZip(ByVal NomeFileZip As String) As Boolean
        ' This path must match the one used by ExportJaldarelNew, because everything found under
        ' it is zipped.
        Dim DirTMP As String = System.Environment.GetEnvironmentVariable("TEMP") & "\AbacoApp"
        Dim success As Boolean
        Dim zip As New Chilkat.Zip()

        Cursor.Current = Cursors.WaitCursor

        zip.EnableEvents = True
        ' The Chilkat component must be unlocked before any zip work. The early exits leave the
        ' result at False.
        success = zip.UnlockComponent("YOUR_CHILKAT_UNLOCK_CODE")
        If (success <> True) Then
            MsgBox(zip.LastErrorText, MsgBoxStyle.Information, "Controllo:")
            Exit Function
        End If

        zip.NewZip(NomeFileZip)
        ' The True argument makes AppendFiles also take subfolders.
        success = zip.AppendFiles(DirTMP, True)
        If (success <> True) Then
            MsgBox(zip.LastErrorText, MsgBoxStyle.Critical, "Controllo:")
            Exit Function
        End If

        success = zip.WriteZipAndClose()
        Cursor.Current = Cursors.Default
        If (success <> True) Then
            MsgBox(zip.LastErrorText, MsgBoxStyle.Critical, "Controllo:")
        End If
        CreaFileZip = success

    End Function

    ''' <summary>
    ''' Pads or cuts Stringa to exactly Lung characters for a fixed-width record. Tipo chooses the
    ''' rule: AN left-aligns text with spaces, DT right-aligns an 8-character date without
    ''' separators, DA zero-pads to 4 digits, and NU zero-pads to Lung digits.
    ''' </summary>
    Private Function FormattaStringaCPosizionali(ByVal Stringa As String, ByVal Lung As Integer, ByVal Tipo As String) As String
        Dim Appoggio As Integer
        Dim I As Integer
        Dim StringaAppoggio As String

        Appoggio = 0
        StringaAppoggio = ""
        FormattaStringaCPosizionali = ""

        Select Case Tipo
            Case "AN"

                ' For example, "ABC" with width 6 becomes "ABC   ", and a longer text keeps its
                ' first 6 characters.
                If Len(Stringa) > Lung Then
                    Stringa = Mid(Stringa, 1, Lung)
                End If

                Appoggio = Lung - Len(Stringa)
                FormattaStringaCPosizionali = Stringa & Space(Appoggio)

                If Not Len(FormattaStringaCPosizionali) = Lung And Len(FormattaStringaCPosizionali) = 0 Then
                    FormattaStringaCPosizionali = Space(Lung)
                End If

            Case "DT"

                ' Text that is not a date becomes "00000000". A date written with / or . loses the
                ' separators and is right-aligned with spaces.
                If IsDate(Stringa) = False Then
                    Stringa = "00000000"
                End If

                Stringa = Replace(Stringa, "/", "")
                Stringa = Replace(Stringa, ".", "")

                If Len(Stringa) > 8 Then
                    Stringa = Mid(Stringa, 1, 8)
                End If

                Appoggio = Lung - Len(Stringa)
                FormattaStringaCPosizionali = Space(Appoggio) & Stringa

                If Not Len(FormattaStringaCPosizionali) = Lung And Len(FormattaStringaCPosizionali) = 0 Then
                    FormattaStringaCPosizionali = Space(Lung)
                End If

            Case "DA"
                If Trim(Stringa) = "" Then
                    Stringa = "0"
                End If

                StringaAppoggio = ""
                For I = 1 To 4
                    StringaAppoggio = StringaAppoggio & "0"
                Next

                ' The value is rounded to a whole number and shown with at least 4 digits, so "7"
                ' becomes "0007".
                FormattaStringaCPosizionali = Format(CLng(Stringa), StringaAppoggio)

            Case "NU"

                ' Blank or non-numeric input becomes 0, so the field is all zeros rather than an
                ' error.
                If Trim(Stringa) = "" Then
                    Stringa = "0"
                End If

                If IsNumeric(Stringa) = False Then
                    Stringa = "0"
                End If

                ' A string that is too long keeps its rightmost Lung characters before rounding.
                ' For example, "1234567.89" with width 7 becomes "4567.89", then 4568, then
                ' "0004568". Amounts are whole hundredths because callers multiply by 100 first.
                If Len(Stringa) > Lung Then
                    Stringa = Mid(Stringa, (Len(Stringa) - Lung) + 1, Lung)
                End If

                StringaAppoggio = ""
                For I = 1 To Lung
                    StringaAppoggio = StringaAppoggio & "0"
                Next

                ' CLng rounds, and the zero mask pads to Lung digits, so "42" with width 7 becomes
                ' "0000042".
                FormattaStringaCPosizionali = Format(CLng(Stringa), StringaAppoggio)

            ' Any other Tipo shows a message and returns an empty string, which would shorten the
            ' record.
            Case Else
                MsgBox("Casistica non prevista")

        End Select
    End Function

End Module
