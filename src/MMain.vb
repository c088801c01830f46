' Startup module: it prepares the working folders, reads developer settings from a JSON file and
' removes a previously downloaded update if it is not newer than the running program. It then
' starts the update check on a separate thread, opens the shared Jet database connection, fills
' the lookup lists and the permission table, and runs the main form. The module-level fields hold
' this state for the rest of the program. CaricaPacchetto is called later to unpack
' password-protected packages into the temp folder and read their JSON content. Several steps
' depend on the trailing backslash being appended to the folder paths at the right moment.
Imports System.IO
Imports System.Data.OleDb

Partial Module MMain

    Public FM As FMain = Nothing
    ''' <summary>
    ''' Receives the whole command line at startup, so a path passed as an argument becomes the
    ''' template to open.
    ''' </summary>
    Public TemplateDaAprire As String = ""
    Public SiglaAggiornamento As String = "TEMPLATEBUILDERN4"
    Public NomeProgramma As String = "T.Builder N4"
    ''' <summary>
    ''' Evaluated once when the module initialises, so attaching a debugger later does not change
    ''' it.
    ''' </summary>
    Public DebugMode As Boolean = Debugger.IsAttached
    Public PercorsoProgramma As String = ""
    Public PercorsoTemp As String = ""
    Public PercorsoFile As String = ""
    Public PercorsoTempUpdate As String = ""
    Public PercorsoDB As String = ""
    Public VolumeProgramma As String = ""
    Public SuperUtente As Boolean = False
    ''' <summary>
    ''' Shared instance whose temp cleanup and update download are both used during startup.
    ''' </summary>
    Public NT As New CNT
    Public Errore As New CErrore
    ''' <summary>
    ''' Opened once in Main and then shared by everything that uses this module.
    ''' </summary>
    Public CN As New OleDbConnection
    Public SuperSemi As New List(Of Object())
    ''' <summary>
    ''' Keyed by permission bit value, and each value is {index, GUID string}; see the loop in Main
    ''' for how it is filled.
    ''' </summary>
    Public DatiPermessi As New Dictionary(Of Double, Object())
    ''' <summary>
    ''' Replaced wholesale when data\data.json exists, and otherwise left as an empty dictionary.
    ''' </summary>
    Public Settaggi As New Dictionary(Of String, Object)
    Public CampiInfo As New List(Of String)
    Public TabelleInfo As New List(Of String)
    Public ElencoValute As Dictionary(Of String, Object()) = Nothing

    <STAThread>
    Public Sub Main()
        Try
            If Microsoft.VisualBasic.Command() <> "" Then
                TemplateDaAprire = Microsoft.VisualBasic.Command()
            End If
            DevExpress.UserSkins.BonusSkins.Register()
            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)
            DevExpress.Skins.SkinManager.EnableFormSkins()
            Dim FInfo As New FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)
            PercorsoProgramma = FInfo.DirectoryName & "\"
            ' These three paths have no trailing separator at first. The separator is appended
            ' later so that Directory.Exists, CreateDirectory and GetFiles receive plain folder
            ' paths.
            PercorsoTemp = FInfo.DirectoryName & "\temp"
            PercorsoFile = FInfo.DirectoryName & "\file"
            PercorsoTempUpdate = FInfo.DirectoryName & "\tempupdate"
            If Not IO.Directory.Exists(PercorsoTemp) Then IO.Directory.CreateDirectory(PercorsoTemp)
            NT.SvuotaTEMP()
            If Not IO.Directory.Exists(PercorsoFile) Then IO.Directory.CreateDirectory(PercorsoFile)
            If Not IO.Directory.Exists(PercorsoTempUpdate) Then IO.Directory.CreateDirectory(PercorsoTempUpdate)

            If File.Exists(PercorsoProgramma & "data\data.json") Then
                Settaggi = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(File.ReadAllText(PercorsoProgramma & "data\data.json"))
                ' Settaggi values are Object, so this is a late-bound comparison. A JSON value of
                ' 1 enables SuperUtente, while a missing key or any other value leaves it False.
                If Settaggi.ContainsKey("DEVELOPER") AndAlso Settaggi.Item("DEVELOPER") = 1 Then
                    SuperUtente = True
                End If
            End If

            ' PresenzaFileUpdate concatenates nothing itself, but later code builds file paths
            ' from this folder, so the separator must be added before the update check runs.
            PercorsoTempUpdate &= "\"
            'verifica se per caso presente un aggiornamento precedentemente scaricato
            If PresenzaFileUpdate() <> "" Then
                Dim versioneaggiornamento As String = FileVersionInfo.GetVersionInfo(PresenzaFileUpdate()).ProductVersion.ToString.Trim
                ' Cleans up only when the running version is the same as or newer than the
                ' downloaded one, because then the stored update is stale. Any error while
                ' deleting is swallowed so startup continues.
                If SistemaNumeroVersione(Application.ProductVersion) >= SistemaNumeroVersione(versioneaggiornamento) Then
                    Try
                        ' Mid strips the trailing separator added above before listing the
                        ' folder's files.
                        Dim lfa() As String = System.IO.Directory.GetFiles(Mid(PercorsoTempUpdate, 1, Len(PercorsoTempUpdate) - 1))
                        For n As Integer = 0 To UBound(lfa)
                            File.Delete(lfa(n))
                        Next
                    Catch ex As Exception

                    End Try
                End If
            End If

            Dim TH As Threading.Thread
            TH = New Threading.Thread(AddressOf NT.ControllaEScaricaAggiornamento)
            ' Started as a foreground thread, so the process stays alive until it finishes, even
            ' after the main form closes.
            TH.Start()
            ' The separator is appended here so that later file names can be concatenated
            ' directly, as CaricaPacchetto does with "estrazione.txt".
            PercorsoTemp &= "\"
            PercorsoFile &= "\"

            CN.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & PercorsoProgramma & "data\data.mdb;Persist Security Info=False;Jet OLEDB:Database Password=jobbe314"
            CN.Open()
            SuperSemi.Add(New Object() {12324348, "NIOS4", "nios4"})
            SuperSemi.Add(New Object() {348270402, "ZENDEZA", "zendeza"})
            SuperSemi.Add(New Object() {470378633, "POCKETSELL", "pocketsell"})
            SuperSemi.Add(New Object() {274927132, "REPORTONE", "reportone"})
            SuperSemi.Add(New Object() {238096191, "WELBEVIA", "dorrodor"})
            SuperSemi.Add(New Object() {932712398, "LINKTOOLS", "linktools"})
            SuperSemi.Add(New Object() {36849561, "PELTERIO", "pelterio"})
            SuperSemi.Add(New Object() {595281234, "LANROREL", "lanrorel"})
            SuperSemi.Add(New Object() {753689412, "INVOICE4CLOUD", "invoice4cloud"})
            SuperSemi.Add(New Object() {238261246, "ONEORDER", "oneorder"})

            CampiInfo.Add("welcome_logo")
            CampiInfo.Add("welcome_tse")
            CampiInfo.Add("welcome_twe")
            CampiInfo.Add("welcome_dwe")
            CampiInfo.Add("welcome_iwe")
            CampiInfo.Add("welcome_cswe")
            CampiInfo.Add("welcome_tcwe")
            CampiInfo.Add("welcome_dcwe")
            CampiInfo.Add("welcome_tbwe")
            CampiInfo.Add("welcome_tbwe2")
            CampiInfo.Add("welcome_bcwe")
            CampiInfo.Add("welcome_bfcwe")
            CampiInfo.Add("welcome_bcwe2")
            CampiInfo.Add("welcome_bfcwe2")
            CampiInfo.Add("welcome_abwe")
            CampiInfo.Add("welcome_abwe2")
            CampiInfo.Add("welcome_pbwe")
            CampiInfo.Add("welcome_pbwe2")
            CampiInfo.Add("welcome_tbwe_sep")
            CampiInfo.Add("welcome_tbwe2_sep")
            CampiInfo.Add("intestazione_servizio")
            CampiInfo.Add("dettaglio_scheda")
            CampiInfo.Add("easy_login_title")
            CampiInfo.Add("easy_login_subtitle")
            CampiInfo.Add("easy_login_logo_field")
            CampiInfo.Add("easy_login_name_field")
            CampiInfo.Add("easy_login_address_field")
            CampiInfo.Add("easy_login_telephone_field")
            CampiInfo.Add("easy_login_email_field")
            CampiInfo.Add("field_logo")
            CampiInfo.Add("e_mail_field")
            CampiInfo.Add("address_field")
            CampiInfo.Add("phone_field")
            CampiInfo.Add("company_name_field")
            CampiInfo.Add("ticket_customer_table")
            CampiInfo.Add("ticket_name_customer_field")
            CampiInfo.Add("subtable_main_table")
            CampiInfo.Add("subservice")
            CampiInfo.Add("ticket_email_field")
            CampiInfo.Add("title_new")
            CampiInfo.Add("title_edit")
            CampiInfo.Add("title_list")
            CampiInfo.Add("service")
            CampiInfo.Add("ticket_phone_field")
            CampiInfo.Add("ticket_check_field")
            CampiInfo.Add("main_table")
            CampiInfo.Add("filters")

            ' Entries with a pipe are table|field pairs. Their table prefixes match the two names
            ' added to TabelleInfo below.
            CampiInfo.Add("ticket_fields|clickable")
            CampiInfo.Add("ticket_fields|default_value")
            CampiInfo.Add("ticket_fields|editable")
            CampiInfo.Add("ticket_fields|field_name")
            CampiInfo.Add("ticket_fields|required")
            CampiInfo.Add("ticket_fields|visibility")

            CampiInfo.Add("welcome_boxes|welcome_box_a")
            CampiInfo.Add("welcome_boxes|welcome_box_d")
            CampiInfo.Add("welcome_boxes|welcome_box_i")
            CampiInfo.Add("welcome_boxes|welcome_box_p")
            CampiInfo.Add("welcome_boxes|welcome_box_t")
            TabelleInfo.Add("ticket_fields")
            TabelleInfo.Add("welcome_boxes")

            Dim chiavePermesso As Double = 0
            ' Builds 32 permission entries. The key is 0 for index 0, and 2^(cont-1) from index 1
            ' onward: 1, 2, 4, 8 … up to 2^30 at index 31. Every key is distinct, so Add never
            ' throws.
            For cont As Integer = 0 To 31
                ' The index is zero-padded into the last GUID group; for example, cont 5 gives
                ' "00000000-0000-0000-0000-000000000005".
                Dim gguidPermesso As String = "00000000-0000-0000-0000-" & Format(cont, "000000000000")
                If cont = 0 Then
                    chiavePermesso = 0
                ElseIf cont = 1 Then
                    chiavePermesso = 1
                ElseIf cont = 2 Then
                    chiavePermesso = 2
                ElseIf cont = 3 Then
                    chiavePermesso = 4
                Else
                    chiavePermesso *= 2
                End If
                DatiPermessi.Add(chiavePermesso, New Object() {cont, gguidPermesso})
            Next

            ' The splash form is modal, so it blocks until it closes before the main form is
            ' created.
            If Not DebugMode Then
                Dim FS As New FSplash
                FS.ShowDialog()
            End If

            FM = New FMain
            Application.Run(FM)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, NomeProgramma)
        End Try
    End Sub

    Public Function SistemaNumeroVersione(ByVal versioneprogramma As String) As Double
        Dim c() As String = Split(versioneprogramma, ".")
        Return Val(Format(Val(c(0)), "000") & Format(Val(c(1)), "000") & Format(Val(c(2)), "000") & Format(Val(c(3)), "000"))
    End Function

    ''' <summary>
    ''' Returns the full path of the first .exe in the update folder whose name contains "_update"
    ''' in any letter case, or "" when there is none. Main calls it twice, once to test and once to
    ''' read the version.
    ''' </summary>
    Public Function PresenzaFileUpdate() As String
        For Each singolofile As String In System.IO.Directory.GetFiles(PercorsoTempUpdate, "*.exe")
            Dim files As DatPercorsoFile = SmontaPercorso(singolofile)
            If InStr(LCase(files.NomeFile), "_update") > 0 And LCase(files.EstensioneFile) = "exe" Then
                Return files.PercorsoCompleto
            End If
        Next
        Return ""
    End Function

#Region "Gestione Archivi"

    ''' <summary>
    ''' Clears the temp folder, extracts the archive into it and parses estrazione.txt as a JSON
    ''' dictionary. On any failure it sets Errore code "1" with the exception message and returns
    ''' Nothing instead of throwing.
    ''' </summary>
    Public Function CaricaPacchetto(ByVal Percorso As String) As Dictionary(Of String, Object)
        Errore.reset()
        Try
            NT.SvuotaTEMP()
            Using ziparchive As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(Percorso)
                ziparchive.Password = "dif33"
                EstraiArchivio(ziparchive, PercorsoTemp)
            End Using
            Dim jsonprodotti As Dictionary(Of String, Object) = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(File.ReadAllText(PercorsoTemp & "estrazione.txt"))
            Return jsonprodotti
        Catch ex As Exception
            Errore.CodiceErrore = "1"
            Errore.MessaggioErrore = ex.Message
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same steps as the overload above, but without resetting Errore or catching, so any exception
    ''' reaches the caller.
    ''' </summary>
    Public Function CaricaPacchetto(ByVal Percorso As String, ByRef errore As String) As Dictionary(Of String, Object)
        NT.SvuotaTEMP()
        Using ziparchive As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(Percorso)
            ziparchive.Password = "dif33"
            EstraiArchivio(ziparchive, PercorsoTemp)
        End Using
        Dim jsonprodotti As Dictionary(Of String, Object) = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(File.ReadAllText(PercorsoTemp & "estrazione.txt"))
        Return jsonprodotti
    End Function

    ''' <summary>
    ''' Checks every entry before extracting anything. If any entry's resolved path falls outside
    ''' the destination folder, for example a name containing "..\", an IOException is thrown and
    ''' nothing is extracted.
    ''' </summary>
    Private Sub EstraiArchivio(ByVal ziparchive As Ionic.Zip.ZipFile, ByVal destinazione As String)
        Dim baseCompleta As String = Path.GetFullPath(destinazione)
        ' The trailing separator is appended so that the prefix check cannot match a sibling
        ' folder whose name merely starts with the same text.
        If Not baseCompleta.EndsWith(Path.DirectorySeparatorChar.ToString()) Then baseCompleta &= Path.DirectorySeparatorChar
        For Each voce As Ionic.Zip.ZipEntry In ziparchive
            Dim percorsoVoce As String = Path.GetFullPath(Path.Combine(baseCompleta, voce.FileName))
            If Not percorsoVoce.StartsWith(baseCompleta, StringComparison.OrdinalIgnoreCase) Then
                Throw New IOException("Percorso non valido nell'archivio: " & voce.FileName)
            End If
        Next
        ziparchive.ExtractAll(destinazione)
    End Sub

#End Region

End Module
