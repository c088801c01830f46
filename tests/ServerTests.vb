Imports TemplateBuilderN4

''' <summary>
''' Synchronize data (FMain.BarButtonItem2) against the stand-in server database, and the update check
''' against the stand-in update server (stubs/UpdateServer), run in a separate copy of the program.
''' </summary>
Public Class ServerTests
    Private Shared ReadOnly Bin As String = Path.GetDirectoryName(GetType(ServerTests).Assembly.Location)
    Private Shared ReadOnly Tid As String = Path.Combine(Bin, "data", "tiddata.txt")

    Private Shared Sub Finche(Condizione As Func(Of Boolean))
        Dim Fine = Now.AddSeconds(60)
        Do Until Condizione()
            If Now > Fine Then Throw New TimeoutException
            Threading.Thread.Sleep(200)
        Loop
    End Sub

    Private Shared Function Stato() As String
        Return UI(Function() MMain.FM.Label1.Text)
    End Function

    Private Shared Sub Sincronizza()
        Risposte.Enqueue("Yes")
        UI(Sub() MMain.FM.BarButtonItem2.PerformClick())
    End Sub

    ''' <summary>Translates "Orders" in the package window and saves it with Save Translations.</summary>
    Private Shared Sub Traduci(F As FTemplate, L As String, Testo As String)
        UI(Sub()
               F.Activate()
               F.ComboBoxEdit1.SelectedIndex = F.ComboBoxEdit1.Properties.Items.IndexOf(L)
               Dim h = Enumerable.Range(0, F.GridView1.RowCount).First(Function(i) F.GridView1.GetDataRow(i)("termine").ToString = "Orders")
               F.GridView1.SetRowCellValue(h, F.GridView1.Columns.ColumnByFieldName("traduzione"), Testo)
               MMain.FM.BarButtonItem4.PerformClick()
           End Sub)
        Assert.Equal("Translations successfully saved", Stato())
    End Sub

    <Fact>
    Public Sub DueSincronizzazioniPortanoLeRigheNeiDueSensi()
        Dim g = Guid.NewGuid.ToString("N"), L = "Sync " & g.Substring(0, 6), S = Path.Combine(Path.GetTempPath, "sync_" & g & ".mdb")
        Dim Ora = Function() Date.UtcNow.ToString("yyyyMMddHHmmss")
        Dim Locale = Function(Campo As String, G2 As String) UI(Function() MMain.NT.Tabella("SELECT * FROM translations WHERE gguid='" & g & G2 & "'").Rows.Cast(Of DataRow).Select(Function(r) r(Campo).ToString).FirstOrDefault)
        Dim Massimo = Function() Val(Sq(S, "SELECT MAX(tid) FROM (SELECT tid FROM languages UNION ALL SELECT tid FROM translations UNION ALL SELECT tid FROM [template]);"))
        Sq(S, File.ReadAllText(Path.Combine(Bin, "data", "data.sql")) & $"INSERT INTO languages(gguid,tid,[language]) VALUES ('{g}l',{Ora()},'Server {g}');" &
           $"INSERT INTO translations(id,gguid,tid,word,[language],[translation]) VALUES (0,'{g}t',{Ora()},'Total','Server {g}','Summe');")
        UI(Sub() MMain.Settaggi("SYNCSERVER") = S)
        File.WriteAllText(Tid, "1")
        ' Made here: a language (Add Language) and a translation saved from a package window.
        Dim P = Path.Combine(Path.GetTempPath, "sync_" & g & ".nios4")
        CreaPacchettoTests.PacchettoDiProva(P)
        Dim F = CreaPacchettoTests.Apri(P)
        Risposte.Enqueue(L)
        UI(Sub() MMain.FM.BarButtonItem5.PerformClick())
        Traduci(F, L, "Ordini")

        Sincronizza()
        Assert.Equal("Synchronization completed", Stato())
        Assert.Equal("1", Sq(S, $"SELECT COUNT(*) FROM languages WHERE [language]='{L}';"))
        Assert.Equal("Ordini", Sq(S, $"SELECT [translation] FROM translations WHERE [language]='{L}';"))
        Assert.Equal("Summe", Locale("translation", "t"))
        Assert.Contains("Server " & g, UI(Function() F.ComboBoxEdit1.Properties.Items.Cast(Of Object).Select(Function(x) x.ToString).ToList))
        Assert.Equal(Massimo(), CDbl(File.ReadAllText(Tid)))

        ' The second one moves only what changed since: an edit on each side; an old server row stays there.
        Finche(Function() CDbl(Ora()) > CDbl(File.ReadAllText(Tid)))
        Sq(S, $"UPDATE translations SET [translation]='Summe 2',tid={Ora()} WHERE gguid='{g}t';" &
           $"INSERT INTO translations(id,gguid,tid,word,[language],[translation]) VALUES (0,'{g}o',1,'Old','Server {g}','Alt');")
        Traduci(F, L, "Ordini 2")
        Sincronizza()
        Assert.Equal("Synchronization completed", Stato())
        Assert.Equal("Ordini 2", Sq(S, $"SELECT [translation] FROM translations WHERE [language]='{L}';"))
        Assert.Equal("Summe 2", Locale("translation", "t"))
        Assert.Null(Locale("translation", "o"))
        Assert.Equal(Massimo(), CDbl(File.ReadAllText(Tid)))
        File.Delete(S)
        File.Delete(P)
    End Sub

    <Fact>
    Public Sub ServerMancanteSegnalatoSenzaCambiamenti()
        Dim S = Path.Combine(Path.GetTempPath, "nessun_server_" & Guid.NewGuid.ToString("N") & ".mdb")
        File.WriteAllText(Tid, "20000101000000")
        UI(Sub() MMain.Settaggi("SYNCSERVER") = S)
        Sincronizza()
        Assert.Equal("Synchronization server not found: " & S, Stato())
        Assert.Equal("20000101000000", File.ReadAllText(Tid))
    End Sub

    ''' <summary>Starts a copy of the program (folder B) as its start command does, with the update server U.</summary>
    Private Shared Function Lancia(B As String, U As String) As Process
        File.WriteAllText(Path.Combine(B, "data", "data.json"), "{""UPDATESERVER"":""" & U & """}")
        Dim i As New ProcessStartInfo("mono", """" & Path.Combine(B, "TemplateBuilderN4.exe") & """") With {.UseShellExecute = False, .WorkingDirectory = B}
        i.EnvironmentVariables("MONO_IOMAP") = "all"
        Return Process.Start(i)
    End Function

    Private Shared Sub Ferma(P As Process)
        If Not P.HasExited Then P.Kill()
        P.WaitForExit(10000)
    End Sub

    ' Inside the test runner Application.ProductVersion is the runner's ("2.9.3+...", three parts), so the check
    ' runs in a copy of the built program, whose own version (4.0.0.0) it compares.
    <Fact>
    Public Sub ScaricaLAggiornamentoEAlRiavvioScartaQuelloVecchio()
        Dim B = Path.Combine(Path.GetTempPath, "upd_" & Guid.NewGuid.ToString("N")), Z = Path.Combine(B, "zips")
        Dim T = Path.Combine(B, "tempupdate", "TemplateBuilderN4_update.exe"), E = Path.Combine(Z, "TemplateBuilderN4_update.exe")
        Directory.CreateDirectory(Path.Combine(B, "data"))
        Directory.CreateDirectory(Z)
        For Each f In Directory.GetFiles(Bin)
            File.Copy(f, Path.Combine(B, Path.GetFileName(f)))
        Next
        Sq(Path.Combine(B, "data", "data.mdb"), File.ReadAllText(Path.Combine(Bin, "data", "data.sql")))
        ' The update: a small exe of version 9.0.0.0 in a zip named with the program's code name and that version.
        File.WriteAllText(Path.Combine(Z, "u.cs"), "[assembly:System.Reflection.AssemblyFileVersion(""9.0.0.0"")] class P{static void Main(){}}")
        Process.Start("mcs", $"""-out:{E}"" ""{Z}/u.cs""").WaitForExit(60000)
        Using zip As New Ionic.Zip.ZipFile
            zip.AddFile(E, "")
            zip.Save(Path.Combine(Z, "TEMPLATEBUILDERN4_009000000000.zip"))
        End Using
        Dim Libera As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Libera.Start()
        Dim Porta = CType(Libera.LocalEndpoint, Net.IPEndPoint).Port
        Libera.Stop()
        Dim Server = Process.Start(New ProcessStartInfo("mono", $"""{Path.Combine(Bin, "..", "..", "stubs", "UpdateServer", "bin", "Debug", "net48", "UpdateServer.exe")}"" ""{Z}"" {Porta}") With {.UseShellExecute = False})
        Dim P = Lancia(B, $"http://127.0.0.1:{Porta}/_updates/")
        Try
            ' Downloaded, unpacked (the zip is then deleted) and newer than the program.
            Finche(Function() File.Exists(T) AndAlso Directory.GetFiles(Path.GetDirectoryName(T), "*.zip").Length = 0)
            Assert.True(MMain.SistemaNumeroVersione(FileVersionInfo.GetVersionInfo(T).ProductVersion) > MMain.SistemaNumeroVersione(FileVersionInfo.GetVersionInfo(Path.Combine(B, "TemplateBuilderN4.exe")).ProductVersion))
        Finally
            Ferma(P)
            Ferma(Server)
        End Try
        ' Next start, with no server: an update not newer than the program (a copy of the program) is discarded.
        File.Copy(Path.Combine(B, "TemplateBuilderN4.exe"), T, True)
        P = Lancia(B, "http://127.0.0.1:9/")
        Try
            Finche(Function() Not File.Exists(T))
        Finally
            Ferma(P)
        End Try
        Directory.Delete(B, True)
    End Sub
End Class
