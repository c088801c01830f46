Imports System.Data.OleDb
Imports System.Security.Cryptography
Imports System.Text
Imports System.Net
Imports System.IO
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Ionic.Zip

Class CNT
    ''' <summary>
    ''' Default key for CRIPTA and DECRIPTA when no Chiave is passed; its UTF-8 bytes become the
    ''' TripleDES key, so the string must encode to a key length TripleDES accepts (16 or 24 bytes)
    ''' or setting Key raises.
    ''' </summary>
    Private Const SKEY = "PLACEHOLDER-3DES-KEY-24B"   'chiave per la criptazione

    Public Lingua As String = "en"
    ''' <summary>
    ''' Key-to-text table filled once in the constructor from a JSON resource and read only through
    ''' TR.
    ''' </summary>
    Private Traduzioni As New Dictionary(Of String, String)

    ''' <summary>
    ''' Set by ControllaEScaricaAggiornamento after extracting a package: True when
    ''' PresenzaFileUpdate finds an update executable in the update folder.
    ''' </summary>
    Public PresenzaAggiornamentiEXE As Boolean = False
    ''' <summary>
    ''' Filled in the constructor: accented letters map to plain ASCII letters and punctuation or
    ''' symbols map to an empty string; both IsCaratteriVietati and RimpiazzaCaratteriVietati use
    ''' its keys.
    ''' </summary>
    Dim RimpiazzaCaratteri As New Dictionary(Of String, String)

    ''' <summary>
    ''' Writes a number as text with a dot as decimal mark whatever the culture, e.g. 3,75 on a
    ''' comma culture becomes "3.75"; any comma is replaced, so the number must not be formatted
    ''' with group separators.
    ''' </summary>
    Function CONVI(Valore As Double) As String
        Return Replace(Valore.ToString, ",", ".")
    End Function

    ''' <summary>
    ''' Turns a database null into 0 so numeric reads from a DataRow never see DBNull; other values
    ''' pass through unchanged.
    ''' </summary>
    Function CheckValueDBNull(Value As Object) As Object
        If IsDBNull(Value) Then
            Return 0
        Else
            Return Value
        End If
    End Function
    ''' <summary>
    ''' A null date becomes 1900-01-01, a fixed sentinel callers can compare against instead of
    ''' handling DBNull.
    ''' </summary>
    Function CheckDateDBNull(Value As Object) As Object
        If IsDBNull(Value) Then
            Return New Date(1900, 1, 1)
        Else
            Return Value
        End If
    End Function

    ''' <summary>
    ''' Strips square and curly brackets, so a value wrapped as "[x]" or "{x}" comes back as "x";
    ''' empty input returns at once.
    ''' </summary>
    Function NPAR(Valore As String) As String
        If Valore = "" Then Return ""
        Valore = Replace(Valore, "[", "")
        Valore = Replace(Valore, "]", "")
        Valore = Replace(Valore, "{", "")
        Valore = Replace(Valore, "}", "")
        Return Valore
    End Function

    ''' <summary>
    ''' Doubles each single quote so the text can sit inside a quoted SQL literal, e.g. O'Neil
    ''' becomes O''Neil.
    ''' </summary>
    Function CONVAP(ByVal stringa As String) As String
        Return Replace(stringa, "'", "''")
    End Function

    Function CheckStringDBNull(Value As Object) As Object
        If IsDBNull(Value) Then
            Return ""
        Else
            Return Value
        End If
    End Function
    ''' <summary>
    ''' Produces a quoted SQL date literal padded with a space on each side, so it can be
    ''' concatenated straight into a statement as in SalvaDatiRiga.
    ''' </summary>
    Function NDATASQL(Data As Date) As String
        Return (" '" & Format(Data, "yyyy-MM-dd HH:mm:ss") & "' ")
    End Function
    ''' <summary>
    ''' Builds a timestamp from the current UTC time as the digits yyyyMMddHHmmss, always 14 digits
    ''' thanks to the zero-padded formats, returned as a Double; NumToTid reverses it.
    ''' </summary>
    Function NTID() As Double
        Dim ORAUTC As Date = ORA()
        If ORAUTC = Nothing Then ORAUTC = Now
        Dim AN = Format(Year(ORAUTC), "0000")
        Dim [ME] = Format(Month(ORAUTC), "00")
        Dim GI = Format(ORAUTC, "dd")
        Dim OO = Format(Hour(ORAUTC), "00")
        Dim MI = Format(Minute(ORAUTC), "00")
        Dim SS = Format(Second(ORAUTC), "00")
        Return (AN & [ME] & GI & OO & MI & SS)
    End Function
    ''' <summary>
    ''' Current local time converted to UTC using the machine's time zone; NTID and the NumToTid
    ''' fallback rely on it.
    ''' </summary>
    Function ORA() As Date
        Return TimeZone.CurrentTimeZone.ToUniversalTime(Now)
    End Function
    ''' <summary>
    ''' Same 14-digit packing as NTID but for a given date; because Data is ByRef, an empty date is
    ''' replaced with Now in the caller's variable too.
    ''' </summary>
    Function TidToNum(ByRef Data As Date) As Double
        If Data = Nothing Then Data = Now
        Dim AN = Format(Year(Data), "0000")
        Dim [ME] = Format(Month(Data), "00")
        Dim GI = Format(Data, "dd")
        Dim OO = Format(Hour(Data), "00")
        Dim MI = Format(Minute(Data), "00")
        Dim SS = Format(Second(Data), "00")
        Return (AN & [ME] & GI & OO & MI & SS)
    End Function

    ''' <summary>
    ''' Cuts the number's text into 4, 2, 2, 2, 2 and 2 characters for year, month, day, hour,
    ''' minute and second; any text that does not yield a valid date ends in the Catch and returns
    ''' the current UTC time instead of raising.
    ''' </summary>
    Function NumToTid(DataNumero As Double) As Date
        Dim NUMTID As String = DataNumero
        Dim AN As String = Left(NUMTID, 4)
        Dim [ME] As String = Mid(NUMTID, 5, 2)
        Dim GG As String = Mid(NUMTID, 7, 2)
        Dim OO As String = Mid(NUMTID, 9, 2)
        Dim MI As String = Mid(NUMTID, 11, 2)
        Dim SS As String = Mid(NUMTID, 13, 2)
        Try
            Return New Date(AN, [ME], GG, OO, MI, SS)
        Catch ex As Exception
            Return ORA()
        End Try
    End Function

    ''' <summary>
    ''' Runs a statement that returns no rows on the given connection, or on CN when none is passed;
    ''' on failure it records code "1" and the message in Errore and returns False instead of
    ''' raising.
    ''' </summary>
    Function EseguiSQL(StringaSQL As String, Optional ByVal CON As OleDbConnection = Nothing) As Boolean
        Try
            If IsNothing(CON) Then CON = CN
            Dim CMD As OleDbCommand = CON.CreateCommand
            CMD.CommandText = StringaSQL
            CMD.ExecuteNonQuery()
        Catch ex As Exception
            Errore.CodiceErrore = "1"
            Errore.MessaggioErrore = ex.Message
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Fills a new DataTable from a query; AddWithKey brings in primary-key information so rows can
    ''' later be found by key. On failure it records the error in Errore and returns Nothing, not an
    ''' empty table, so callers must test for Nothing.
    ''' </summary>
    Function Tabella(StringaSQL As String, Optional ByVal CON As OleDbConnection = Nothing) As DataTable
        Dim TB As New DataTable
        Try
            If IsNothing(CON) Then CON = CN
            Dim CMD As New OleDbCommand(StringaSQL, CON)
            CMD.CommandType = CommandType.Text
            Dim ADAP As New OleDbDataAdapter(CMD)
            ADAP.MissingSchemaAction = MissingSchemaAction.AddWithKey
            ADAP.Fill(TB)
        Catch ex As Exception
            Errore.CodiceErrore = "1"
            Errore.MessaggioErrore = ex.Message
            Return Nothing
        End Try
        Return TB
    End Function
    ''' <summary>
    ''' Pieces of a path as SmontaPercorso splits it: PercorsoFile keeps its trailing separator and
    ''' EstensioneFile has no dot.
    ''' </summary>
    Structure DatPercorsoFile
        Dim PercorsoCompleto As String
        Dim PercorsoFile As String
        Dim NomeFile As String
        Dim NomeFileCompleto As String
        Dim EstensioneFile As String
    End Structure

    ''' <summary>
    ''' Scans back from the end for the last "\" or "/" to split folder from name, then back through
    ''' the name for the last dot to split off the extension. Example: "C:\dir\file.txt" gives
    ''' folder "C:\dir\", name "file", extension "txt"; with no dot the extension is "" and the
    ''' whole name is kept.
    ''' </summary>
    Function SmontaPercorso(NomeFile As String) As DatPercorsoFile
        Dim Percorso(4) As String
        Dim A As Integer = Len(NomeFile)
        Do While A >= 1
            If Mid(NomeFile, A, 1) = "\" Or Mid(NomeFile, A, 1) = "/" Then
                Exit Do
            End If
            A = A - 1
        Loop
        Percorso(1) = Mid(NomeFile, A + 1)
        Percorso(2) = Left(NomeFile, A)
        A = Len(Percorso(1))
        Do While A >= 1
            If Mid(Percorso(1), A, 1) = "." Then
                Exit Do
            End If
            A = A - 1
        Loop
        ' A stays 0 when no dot was found, which selects the empty extension here and the whole
        ' name below.
        Percorso(3) = If(A > 0, Mid(Percorso(1), A + 1), "")

        If A > 0 Then
            Percorso(4) = Left(Percorso(1), A - 1)
        Else
            Percorso(4) = Percorso(1)
        End If
        Dim x As CNT.DatPercorsoFile = Nothing
        x.PercorsoCompleto = NomeFile
        x.EstensioneFile = Percorso(3)
        x.NomeFile = Percorso(4)
        x.PercorsoFile = Percorso(2)
        x.NomeFileCompleto = If(x.EstensioneFile = "", x.NomeFile, x.NomeFile & "." & x.EstensioneFile)
        Return x
    End Function

    ''' <summary>
    ''' Builds the character replacement table; each key is added once, since Dictionary.Add raises
    ''' on a duplicate key.
    ''' </summary>
    Sub New()

        Me.RimpiazzaCaratteri.Add("Š", "S")
        Me.RimpiazzaCaratteri.Add("š", "s")
        Me.RimpiazzaCaratteri.Add("Ž", "Z")
        Me.RimpiazzaCaratteri.Add("ž", "z")
        Me.RimpiazzaCaratteri.Add("À", "A")
        Me.RimpiazzaCaratteri.Add("Á", "A")
        Me.RimpiazzaCaratteri.Add("Â", "A")
        Me.RimpiazzaCaratteri.Add("Ã", "A")
        Me.RimpiazzaCaratteri.Add("Ä", "A")
        Me.RimpiazzaCaratteri.Add("Å", "A")
        Me.RimpiazzaCaratteri.Add("Æ", "A")
        Me.RimpiazzaCaratteri.Add("Ç", "C")
        Me.RimpiazzaCaratteri.Add("È", "E")
        Me.RimpiazzaCaratteri.Add("É", "E")
        Me.RimpiazzaCaratteri.Add("Ê", "E")
        Me.RimpiazzaCaratteri.Add("Ë", "E")
        Me.RimpiazzaCaratteri.Add("Ì", "I")
        Me.RimpiazzaCaratteri.Add("Í", "I")
        Me.RimpiazzaCaratteri.Add("Î", "I")
        Me.RimpiazzaCaratteri.Add("Ï", "I")
        Me.RimpiazzaCaratteri.Add("Ñ", "N")
        Me.RimpiazzaCaratteri.Add("Ò", "O")
        Me.RimpiazzaCaratteri.Add("Ó", "O")
        Me.RimpiazzaCaratteri.Add("Ô", "O")
        Me.RimpiazzaCaratteri.Add("Õ", "O")
        Me.RimpiazzaCaratteri.Add("Ö", "O")
        Me.RimpiazzaCaratteri.Add("Ø", "O")
        Me.RimpiazzaCaratteri.Add("Ù", "U")
        Me.RimpiazzaCaratteri.Add("Ú", "U")
        Me.RimpiazzaCaratteri.Add("Û", "U")
        Me.RimpiazzaCaratteri.Add("Ü", "U")
        Me.RimpiazzaCaratteri.Add("Ý", "Y")
        Me.RimpiazzaCaratteri.Add("Þ", "B")
        Me.RimpiazzaCaratteri.Add("ß", "Ss")
        Me.RimpiazzaCaratteri.Add("à", "a")
        Me.RimpiazzaCaratteri.Add("á", "a")
        Me.RimpiazzaCaratteri.Add("â", "a")
        Me.RimpiazzaCaratteri.Add("ã", "a")
        Me.RimpiazzaCaratteri.Add("ä", "a")
        Me.RimpiazzaCaratteri.Add("å", "a")
        Me.RimpiazzaCaratteri.Add("æ", "a")
        Me.RimpiazzaCaratteri.Add("ç", "c")
        Me.RimpiazzaCaratteri.Add("è", "e")
        Me.RimpiazzaCaratteri.Add("é", "e")
        Me.RimpiazzaCaratteri.Add("ê", "e")
        Me.RimpiazzaCaratteri.Add("ë", "e")
        Me.RimpiazzaCaratteri.Add("ì", "i")
        Me.RimpiazzaCaratteri.Add("í", "i")
        Me.RimpiazzaCaratteri.Add("î", "i")
        Me.RimpiazzaCaratteri.Add("ï", "i")
        Me.RimpiazzaCaratteri.Add("ð", "o")
        Me.RimpiazzaCaratteri.Add("ñ", "n")
        Me.RimpiazzaCaratteri.Add("ò", "o")
        Me.RimpiazzaCaratteri.Add("ó", "o")
        Me.RimpiazzaCaratteri.Add("ô", "o")
        Me.RimpiazzaCaratteri.Add("õ", "o")
        Me.RimpiazzaCaratteri.Add("ö", "o")
        Me.RimpiazzaCaratteri.Add("ø", "o")
        Me.RimpiazzaCaratteri.Add("ù", "u")
        Me.RimpiazzaCaratteri.Add("ú", "u")
        Me.RimpiazzaCaratteri.Add("û", "u")
        Me.RimpiazzaCaratteri.Add("ý", "y")
        Me.RimpiazzaCaratteri.Add("þ", "b")
        Me.RimpiazzaCaratteri.Add("ÿ", "y")
        Me.RimpiazzaCaratteri.Add("!", "")
        Me.RimpiazzaCaratteri.Add("""", "")
        Me.RimpiazzaCaratteri.Add("#", "")
        Me.RimpiazzaCaratteri.Add("$", "")
        Me.RimpiazzaCaratteri.Add("%", "")
        Me.RimpiazzaCaratteri.Add("&", "")
        Me.RimpiazzaCaratteri.Add("'", "")
        Me.RimpiazzaCaratteri.Add("*", "")
        Me.RimpiazzaCaratteri.Add("+", "")
        Me.RimpiazzaCaratteri.Add(",", "")
        Me.RimpiazzaCaratteri.Add("-", "")
        Me.RimpiazzaCaratteri.Add(".", "")
        Me.RimpiazzaCaratteri.Add("/", "")
        Me.RimpiazzaCaratteri.Add(":", "")
        Me.RimpiazzaCaratteri.Add(";", "")
        Me.RimpiazzaCaratteri.Add("<", "")
        Me.RimpiazzaCaratteri.Add("=", "")
        Me.RimpiazzaCaratteri.Add(">", "")
        Me.RimpiazzaCaratteri.Add("?", "")
        Me.RimpiazzaCaratteri.Add("@", "")
        Me.RimpiazzaCaratteri.Add("[", "")
        Me.RimpiazzaCaratteri.Add("\", "")
        Me.RimpiazzaCaratteri.Add("]", "")
        Me.RimpiazzaCaratteri.Add("^", "")
        Me.RimpiazzaCaratteri.Add("`", "")
        Me.RimpiazzaCaratteri.Add("{", "")
        Me.RimpiazzaCaratteri.Add("|", "")
        Me.RimpiazzaCaratteri.Add("}", "")
        Me.RimpiazzaCaratteri.Add("~", "")
        Me.RimpiazzaCaratteri.Add("¡", "")
        Me.RimpiazzaCaratteri.Add("¢", "")
        Me.RimpiazzaCaratteri.Add("£", "")
        Me.RimpiazzaCaratteri.Add("¤", "")
        Me.RimpiazzaCaratteri.Add("¥", "")
        Me.RimpiazzaCaratteri.Add("¦", "")
        Me.RimpiazzaCaratteri.Add("§", "")
        Me.RimpiazzaCaratteri.Add("¨", "")
        Me.RimpiazzaCaratteri.Add("©", "")
        Me.RimpiazzaCaratteri.Add("ª", "")
        Me.RimpiazzaCaratteri.Add("«", "")
        Me.RimpiazzaCaratteri.Add("¬", "")
        Me.RimpiazzaCaratteri.Add("®", "")
        Me.RimpiazzaCaratteri.Add("¯", "")
        Me.RimpiazzaCaratteri.Add("°", "")
        Me.RimpiazzaCaratteri.Add("±", "")
        Me.RimpiazzaCaratteri.Add("²", "")
        Me.RimpiazzaCaratteri.Add("³", "")
        Me.RimpiazzaCaratteri.Add("´", "")
        Me.RimpiazzaCaratteri.Add("µ", "")
        Me.RimpiazzaCaratteri.Add("¶", "")
        Me.RimpiazzaCaratteri.Add("·", "")
        Me.RimpiazzaCaratteri.Add("¸", "")
        Me.RimpiazzaCaratteri.Add("¹", "")
        Me.RimpiazzaCaratteri.Add("º", "")
        Me.RimpiazzaCaratteri.Add("»", "")
        Me.RimpiazzaCaratteri.Add("¼", "")
        Me.RimpiazzaCaratteri.Add("½", "")
        Me.RimpiazzaCaratteri.Add("¾", "")
        Me.RimpiazzaCaratteri.Add("¿", "")
        Me.RimpiazzaCaratteri.Add("Ð", "D")
        Me.RimpiazzaCaratteri.Add("×", "x")
        Me.RimpiazzaCaratteri.Add("÷", "")

        ' Loads the translation table from the EN resource, which must be a flat JSON object of
        ' string keys to string values or deserialization raises.
        Me.Traduzioni = JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(My.Resources.Resources.EN)
    End Sub


    ''' <summary>
    ''' Encrypts text with TripleDES in ECB mode using the UTF-8 bytes of Chiave, or SKEY when
    ''' Chiave is empty, and returns the ciphertext as Base64; DECRIPTA reverses it only with the
    ''' same key. Nothing or empty input returns "".
    ''' </summary>
    Function CRIPTA(sIn As String, Optional ByVal Chiave As String = "") As String
        If IsNothing(sIn) Then Return ""
        If sIn = "" Then Return ""

        Dim objDES As New TripleDESCryptoServiceProvider
        Dim StrKey As String = ""
        If Chiave <> "" Then
            StrKey = Chiave
        Else
            StrKey = SKEY
        End If
        objDES.Key = System.Text.Encoding.UTF8.GetBytes(StrKey)
        objDES.Mode = CipherMode.ECB
        Dim objCrypt As ICryptoTransform = objDES.CreateEncryptor()
        Dim buffer As Byte() = Encoding.UTF8.GetBytes(sIn)

        Return Convert.ToBase64String(objCrypt.TransformFinalBlock(buffer, 0, buffer.Length))
    End Function


    ''' <summary>
    ''' Decodes Base64 and decrypts with the same key rules as CRIPTA; a bad Base64 string, wrong
    ''' key or bad padding all return "", so a failure cannot be told apart from empty input.
    ''' </summary>
    Function DECRIPTA(sOut As String, Optional ByVal Chiave As String = "") As String
        If IsNothing(sOut) Then Return ""
        If sOut = "" Then Return ""

        Dim objDES As New TripleDESCryptoServiceProvider
        Dim StrKey As String = ""
        If Chiave <> "" Then
            StrKey = Chiave
        Else
            StrKey = SKEY
        End If
        objDES.Key = System.Text.Encoding.UTF8.GetBytes(StrKey)
        objDES.Mode = CipherMode.ECB

        Dim strDecrypted As String = ""

        Try
            Dim objCrypt As ICryptoTransform = objDES.CreateDecryptor()
            Dim buffer As Byte() = Convert.FromBase64String(sOut)

            strDecrypted = System.Text.Encoding.UTF8.GetString(objCrypt.TransformFinalBlock(buffer, 0, buffer.Length))
        Catch ex As Exception
            Return ""
        End Try
        Return strDecrypted
    End Function

    ''' <summary>
    ''' Assigning Tls12 sets the process-wide protocol for every later request, not only this one;
    ''' the connection limit and 5-second idle time apply to the shared service point for that host.
    ''' </summary>
    Function CreaConnessioneHTTP(Url As String) As HttpWebRequest
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
        Dim req As HttpWebRequest = HttpWebRequest.Create(Url)
        req.ServicePoint.ConnectionLimit = 5
        req.ServicePoint.MaxIdleTime = 5000
        Return req
    End Function

    ''' <summary>
    ''' True when the text starts with a digit, contains a space, or contains any character listed
    ''' in RimpiazzaCaratteri, e.g. "1abc" and "my file" are true while "nome_file" is false since
    ''' underscore is not in the table.
    ''' </summary>
    Function IsCaratteriVietati(ByVal Stringa As String) As Boolean
        Dim ris As Boolean = False
        If IsNumeric(Mid(Stringa, 1, 1)) Then Return True
        Dim Car As String
        If InStr(Stringa, " ") > 0 Then ris = True
        For Each Car In New List(Of String)(Me.RimpiazzaCaratteri.Keys)
            If InStr(Stringa, Car) > 0 Then ris = True
        Next
        Return ris
    End Function

    ''' <summary>
    ''' Spaces and hyphens first become underscores, then each table character is replaced, e.g.
    ''' "Città-Nuova é" becomes "Citta_Nuova_e"; letters such as "ß" expand to "Ss" and listed
    ''' symbols are removed.
    ''' </summary>
    Function RimpiazzaCaratteriVietati(ByVal Stringa As String) As String
        If Stringa = "" Then Return Stringa
        Dim Car As String
        Dim ELENCO = New List(Of String)(Me.RimpiazzaCaratteri.Keys)
        Stringa = Replace(Stringa, " ", "_")
        Stringa = Replace(Stringa, "-", "_")
        For Each Car In ELENCO
            If Car <> "_" Then Stringa = Replace(Stringa, Car, Me.RimpiazzaCaratteri(Car))
        Next
        Return Stringa
    End Function

    ''' <summary>
    ''' Returns the translation for the key, or the key itself when it is absent, so untranslated
    ''' text still displays.
    ''' </summary>
    Function TR(Chiave As String) As String
        If Me.Traduzioni.ContainsKey(Chiave) Then
            Return Me.Traduzioni.Item(Chiave)
        Else
            Return Chiave
        End If
    End Function


    ''' <summary>
    ''' Deletes the files directly inside PercorsoFile, dropping its last character first, which
    ''' assumes the path ends in a separator; subfolders are untouched and any error, including a
    ''' file that cannot be deleted, silently stops the loop.
    ''' </summary>
    Sub SvuotaFILE()
        Try
            Dim tmpElenco() As String = IO.Directory.GetFiles(Mid(PercorsoFile, 1, Len(PercorsoFile) - 1))
            For i As Integer = 0 To UBound(tmpElenco)
                System.IO.File.Delete(tmpElenco(i))
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same as SvuotaFILE for PercorsoTemp, used as it stands without trimming a trailing
    ''' character.
    ''' </summary>
    Sub SvuotaTEMP()
        Try
            Dim tmpElenco() As String = IO.Directory.GetFiles(PercorsoTemp)
            For i As Integer = 0 To UBound(tmpElenco)
                System.IO.File.Delete(tmpElenco(i))
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Empties the update folder before a new download so PresenzaFileUpdate only sees files from
    ''' the latest package.
    ''' </summary>
    Sub SvuotaTEMPUPDATE()
        Try
            Dim tmpElenco() As String = IO.Directory.GetFiles(Mid(PercorsoTempUpdate, 1, Len(PercorsoTempUpdate) - 1))
            For i As Integer = 0 To UBound(tmpElenco)
                System.IO.File.Delete(tmpElenco(i))
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Packs a four-part version into one number by padding each part to three digits: parts 1, 2,
    ''' 3 and 4 give "001002003004", which Val reads as 1002003004; fewer than four parts makes the
    ''' indexing raise.
    ''' </summary>
    Function SistemaNumeroVersione(versioneprogramma As String) As Double
        Dim Temp() = Split(versioneprogramma, ".")
        Return (Val(Format(Val(Temp(0)), "000") & Format(Val(Temp(1)), "000") & Format(Val(Temp(2)), "000") & Format(Val(Temp(3)), "000")))
    End Function

    ''' <summary>
    ''' Asks the update server for a JSON list of files, picks the highest version whose name starts
    ''' with SiglaAggiornamento, and if it is newer than the running program downloads and extracts
    ''' it into PercorsoTempUpdate; every error is swallowed, so a failed check simply leaves the
    ''' flag unchanged.
    ''' </summary>
    Sub ControllaEScaricaAggiornamento()
        Try

            SvuotaTEMPUPDATE()
            Dim VersioneInstallata As Double = SistemaNumeroVersione(Application.ProductVersion)
            ' The server address comes from the UPDATESERVER setting when present, else a built-in
            ' address; downloaded file names are appended to it, so it must end with "/".
            Dim U As String = If(Settaggi.ContainsKey("UPDATESERVER"), Settaggi("UPDATESERVER"), "https://updates.vendor.example/_updates/")
            Dim request As HttpWebRequest = CreaConnessioneHTTP(U & "?ext=zip")

            Dim response As HttpWebResponse = request.GetResponse()
            Dim reader = New StreamReader(response.GetResponseStream)
            Dim UpdateLeggiDati As List(Of Object) = JsonConvert.DeserializeObject(Of List(Of Object))(reader.ReadToEnd())
            If UpdateLeggiDati.Count = 0 Then
                Exit Sub
            End If
            response.Close()
            reader.Close()
            response.Dispose()
            reader.Dispose()

            request = Nothing
            response = Nothing
            reader = Nothing

            Dim Versione As Double = 0
            Dim FileUpdate As String = ""
            Dim risultato As JObject
            ' Each list item must be a JSON object with a "name" field; anything else raises the
            ' cast and ends the check through the outer Catch.
            For Each risultato In UpdateLeggiDati
                Dim NomeRisultato As String = risultato("name").ToString
                ' Names that are empty, contain invalid file-name characters or carry any folder
                ' part are skipped, since the name is later joined to the local update folder.
                If NomeRisultato = "" OrElse NomeRisultato.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 OrElse Path.GetFileName(NomeRisultato) <> NomeRisultato Then
                    Continue For
                End If
                ' A name like "PREFIX_1002003004.zip" splits into the prefix, matched
                ' case-insensitively, and the number before the first dot, which is compared
                ' directly with the packed installed version, so it must use the same packing as
                ' SistemaNumeroVersione.
                Dim partiNome() = Split(NomeRisultato, "_")
                If UCase(partiNome(0)) = UCase(SiglaAggiornamento) Then
                    Dim partiVersione() = Split(partiNome(1), ".")
                    If Versione < Val(partiVersione(0)) Then
                        Versione = Val(partiVersione(0))
                        FileUpdate = risultato("name").ToString
                    End If
                End If
            Next
            ' Only a file strictly newer than the installed version is downloaded; equal versions
            ' do nothing.
            If FileUpdate <> "" And Versione > VersioneInstallata Then
                Dim wclient As New WebClient()
                wclient.DownloadFile(U & FileUpdate, PercorsoTempUpdate & FileUpdate)
                Using zip1 As ZipFile = ZipFile.Read(PercorsoTempUpdate & FileUpdate)
                    For Each Voce As ZipEntry In zip1
                        ' Entries whose path would resolve outside the update folder are not
                        ' extracted.
                        If PercorsoDentroCartella(PercorsoTempUpdate, Voce.FileName) Then
                            Voce.Extract(PercorsoTempUpdate)
                        End If
                    Next
                End Using
                ' The archive is removed after extraction so only its contents remain for
                ' PresenzaFileUpdate.
                IO.File.Delete(PercorsoTempUpdate & FileUpdate)
                If PresenzaFileUpdate() <> "" Then PresenzaAggiornamentiEXE = True Else PresenzaAggiornamentiEXE = False
            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Resolves both the folder, with one trailing separator added, and the combined entry path to
    ''' full paths, then requires the entry to start with the folder; the trailing separator stops a
    ''' sibling such as "Temp2" from matching "Temp", and ".." or rooted names resolve elsewhere and
    ''' fail. Any path error returns False.
    ''' </summary>
    Private Function PercorsoDentroCartella(Cartella As String, NomeRelativo As String) As Boolean
        Try
            Dim Base As String = Path.GetFullPath(If(Cartella = "", ".", Cartella)).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
            Dim Completo As String = Path.GetFullPath(Path.Combine(Base, NomeRelativo))
            Return Completo.StartsWith(Base, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the full path of the first .exe in the update folder whose name contains "_update"
    ''' in any case, or "" when there is none; GetFiles gives no guaranteed order if several match.
    ''' </summary>
    Function PresenzaFileUpdate() As String
        For Each foundFile As String In IO.Directory.GetFiles(PercorsoTempUpdate, "*.exe")
            Dim NomeFileEXEUpdate As CNT.DatPercorsoFile = SmontaPercorso(foundFile)
            If InStr(LCase(NomeFileEXEUpdate.NomeFile), "_update") > 0 And LCase(NomeFileEXEUpdate.EstensioneFile) = "exe" Then
                Return NomeFileEXEUpdate.PercorsoCompleto
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Turns a value into a SQL literal by column type: quoted strings with doubled quotes, numbers
    ''' with a dot decimal mark, booleans as 1 or 0, dates quoted or NULL; nulls map to "", 0, 0 and
    ''' NULL. Any other type shows a message box and returns "".
    ''' </summary>
    Function PreparaCampoXSQL(Colonna As DataColumn, ValoreCampo As Object) As String
        Select Case Colonna.DataType.ToString
            Case "System.String"
                If IsDBNull(ValoreCampo) Then ValoreCampo = ""
                Return "'" & Replace(ValoreCampo, "'", "''") & "'"

            Case "System.Double", "System.Int32", "System.Single"
                If IsDBNull(ValoreCampo) Then ValoreCampo = 0
                Return Replace(ValoreCampo.ToString, ",", ".")
            Case "System.Boolean"
                If Not IsDBNull(ValoreCampo) AndAlso ValoreCampo = True Then
                    Return "1"
                Else
                    Return "0"
                End If
            Case "System.DateTime"
                If IsDBNull(ValoreCampo) Then
                    Return "NULL"
                Else
                    Return "'" & Format(ValoreCampo, "yyyy-MM-dd HH:mm:ss") & "'"
                End If

            Case Else
                MsgBox("Tipo di dati " & Colonna.DataType.ToString & " non gestito! (PreparaCampoXSQL)")
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' First six hex characters of a new GUID; SalvaDatiRiga treats any gguid of exactly six
    ''' characters like an empty one, so a row carrying this short id gets a real row inserted on
    ''' its first save.
    ''' </summary>
    Function GGUIDCORTO() As String
        Return Mid(Replace(System.Guid.NewGuid().ToString, "-", ""), 1, 6)
    End Function

    ''' <summary>
    ''' Saves a row in two steps: when gguid is empty or six characters long it first inserts a stub
    ''' row with a full GUID, the user in utc and the time in tidc, then it updates every other
    ''' column by gguid. It returns False with code E152 when a command fails and E039 on any other
    ''' error.
    ''' </summary>
    Function SalvaDatiRiga(NomeTabella As String, ByRef Riga As DataRow, Username As String, CN As OleDbConnection) As Boolean
        Dim Colonna As DataColumn
        Errore.reset()
        Try
            Dim Tabella As DataTable = Riga.Table
            Dim EseguiModifica As Boolean = True
            ' A DBNull gguid cannot be compared with "" and raises, landing in the outer Catch as
            ' E039.
            If Riga("gguid") = "" Or Len(Riga("gguid")) = 6 Then
                EseguiModifica = True
                Dim GGUID As String = System.Guid.NewGuid().ToString

                Try
                    Dim CMD As OleDbCommand = CN.CreateCommand
                    CMD.CommandText = "INSERT INTO " & NomeTabella & "(gguid,utc,tidc) VALUES ('" & GGUID & "',?," & NT.NTID() & ")"
                    CMD.Parameters.AddWithValue("?", If(Username, ""))
                    CMD.ExecuteNonQuery()
                Catch ex As Exception
                    Errore.CodiceErrore = "E152"
                    Errore.MessaggioErrore = ex.Message
                    Return False
                End Try
                ' The new GUID is written back to the row only after the INSERT succeeds, so a
                ' failed insert leaves the row marked as unsaved.
                Riga("gguid") = GGUID
            End If


            If EseguiModifica = True Then
                Riga("tid") = NT.NTID()
                Riga("ut") = Username

                Dim SQL As String = "UPDATE " & NomeTabella & " SET "
                ' Holds the values for the "?" placeholders; OleDb binds them by position, so they
                ' must be added in the same order as the placeholders appear in the SQL, string
                ' columns first in column order and gguid last.
                Dim Valori As New List(Of Object)

                For Each Colonna In Tabella.Columns
                    Dim NomeCampo As String = Colonna.ColumnName
                    Select Case NomeCampo
                        ' Key and marker columns are never written by the UPDATE: gguid, utc and
                        ' tidc are set only by the INSERT, and NN and CC are reset in memory after
                        ' a successful save.
                        Case "gguid", "NN", "CC", "utc", "tidc"
                            'NON FA NULLA
                        Case Else
                            Select Case Colonna.DataType.ToString
                                Case "System.String"
                                    If IsDBNull(Riga(Colonna.ColumnName)) Then Riga(Colonna.ColumnName) = ""
                                    SQL = SQL & " [" & Colonna.ColumnName & "]=?,"
                                    Valori.Add(CStr(Riga(Colonna.ColumnName)))
                                Case "System.Double", "System.Int32", "System.Single"
                                    If IsDBNull(Riga(Colonna.ColumnName)) Then Riga(Colonna.ColumnName) = 0
                                    ' Numbers, booleans and dates are written into the SQL text
                                    ' itself rather than bound; only strings and the gguid travel
                                    ' as parameters. Example: 12,5 on a comma culture is written
                                    ' as 12.5.
                                    SQL = SQL & " [" & Colonna.ColumnName & "]=" & Replace(Riga(Colonna.ColumnName).ToString, ",", ".") & ","
                                Case "System.Boolean"
                                    If IsDBNull(Riga(Colonna.ColumnName)) Then Riga(Colonna.ColumnName) = False
                                    SQL = SQL & " [" & Colonna.ColumnName & "]=" & CONVBO(Riga(Colonna.ColumnName)) & ","
                                Case "System.DateTime"
                                    If IsDBNull(Riga(Colonna.ColumnName)) = False Then
                                        SQL = SQL & " [" & Colonna.ColumnName & "]=" & NDATASQL(Riga(Colonna.ColumnName)) & ","
                                    Else
                                        SQL = SQL & " [" & Colonna.ColumnName & "]=NULL,"
                                    End If


                                ' Byte array columns add nothing to the statement, so binary data
                                ' is left as stored.
                                Case "System.Byte[]"

                            End Select
                    End Select
                Next
                ' Drops the trailing comma left by the last column before adding the WHERE clause.
                SQL = Mid(SQL, 1, Len(SQL) - 1) & " WHERE gguid=?"
                Valori.Add(Riga("gguid").ToString)
                Try
                    Dim CMD As OleDbCommand = CN.CreateCommand
                    CMD.CommandText = SQL
                    For Each Valore As Object In Valori
                        CMD.Parameters.AddWithValue("?", Valore)
                    Next
                    CMD.ExecuteNonQuery()

                Catch ex As Exception
                    Errore.CodiceErrore = "E152"
                    Errore.MessaggioErrore = ex.Message
                    Return False
                End Try
                ' Resets the row's markers after a successful save: NN becomes False and CC
                ' becomes 0.
                If Tabella.Columns.Contains("NN") Then Riga.Item("NN") = False
                If Tabella.Columns.Contains("CC") Then Riga.Item("CC") = 0
            End If
        Catch ex As Exception
            Errore.CodiceErrore = "E039"
            Errore.MessaggioErrore = ex.Message
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Maps True to 1 and False to 0 for the numeric boolean form used in SalvaDatiRiga's SQL.
    ''' </summary>
    Function CONVBO(Valore As Boolean) As Integer
        If Valore = True Then
            Return 1
        Else
            Return 0
        End If
    End Function


    ''' <summary>
    ''' Default for a new row by column type; NN alone starts True, which SalvaDatiRiga clears after
    ''' a save, while dates start as DBNull and any unlisted type falls through to "".
    ''' </summary>
    Function ValoreDefaultRiga(Colonna As DataColumn) As Object
        Select Case Colonna.DataType.ToString
            Case "System.String"
                Return ""
            Case "System.Double", "System.Int32", "System.Single"
                Return 0
            Case "System.Boolean"
                If Colonna.ColumnName = "NN" Then
                    Return True
                Else
                    Return False
                End If
            Case "System.DateTime"
                Return DBNull.Value
            Case "System.Byte[]"
                Return Nothing
        End Select
        Return ""
    End Function

    ''' <summary>
    ''' Same defaults as ValoreDefaultRiga written as SQL literal text, e.g. "''" for strings and
    ''' "1" for NN; types not listed return "".
    ''' </summary>
    Function ValoreDefaultRigaSQL(Colonna As DataColumn) As Object
        Select Case Colonna.DataType.ToString
            Case "System.String"
                Return "''"
            Case "System.Double", "System.Int32", "System.Single"
                Return "0"
            Case "System.Boolean"
                If Colonna.ColumnName = "NN" Then
                    Return "1"
                Else
                    Return "0"
                End If
            Case "System.DateTime"
                Return "NULL"
            Case "System.Byte[]"
                Return "NULL"
        End Select
        Return ""
    End Function

    ''' <summary>
    ''' Creates a row filled by ValoreDefaultRiga for each column and adds it to the table, so a
    ''' string gguid starts as "" and the row's first SalvaDatiRiga inserts it; on failure it
    ''' records E038 and returns Nothing.
    ''' </summary>
    Function AggiungiRigaVuota(ByRef Tabella As DataTable) As DataRow
        Dim Colonna As DataColumn
        Dim NuovaRiga As DataRow
        Errore.reset()
        Try
            NuovaRiga = Tabella.NewRow

            For Each Colonna In Tabella.Columns
                NuovaRiga(Colonna.ColumnName) = ValoreDefaultRiga(Colonna)
            Next
            Tabella.Rows.Add(NuovaRiga)
            Return NuovaRiga
        Catch ex As Exception
            Errore.CodiceErrore = "E038"
            Errore.MessaggioErrore = ex.Message
            Return Nothing
        End Try
    End Function

End Class
