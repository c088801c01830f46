Imports TemplateBuilderN4
Imports Ionic.Zip
Imports Newtonsoft.Json.Linq

''' <summary>The database tools of the Tools menu, run from the menu on databases made here.</summary>
Public Class StrumentiDbTests
    ''' <summary>
    ''' Tid values are yyyyMMddHHmmss numbers, so {Y}0310120000 puts c1 at 10 March 12:00 of the
    ''' current year (for example 20250310120000 in 2025) while the other rows keep 2019 tids; the
    ''' extraction and merge tests rely on only the current-year rows passing the tool's date
    ''' selection.
    ''' </summary>
    Shared ReadOnly Y As Integer = Now.Year
    ''' <summary>
    ''' Each run gets one new temp folder that holds every database, package and structure file made
    ''' here, so the prefix searches for backups and "manca*" files only see this run's files.
    ''' </summary>
    Shared ReadOnly Cartella As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath, "strumenti_" & Guid.NewGuid.ToString("N"))).FullName

    ''' <summary>A database of the program: so_ and lo_ tables, a table with every column type, its child table
    ''' (field of fieldtype 20) and its additional table (so_tables); c1 is of this year, the rest older.</summary>
    Shared ReadOnly Schema As String = $"
CREATE TABLE so_tables (gguid TEXT, tid DOUBLE, tablename TEXT, param MEMO);
CREATE TABLE so_fields (gguid TEXT, tid DOUBLE, tablename TEXT, fieldname TEXT, fieldtype INTEGER, param MEMO);
CREATE TABLE so_settings (gguid TEXT, tid DOUBLE, param MEMO);
CREATE TABLE so_forms (gguid TEXT, tid DOUBLE, formlabel TEXT);
CREATE TABLE lo_log (gguid TEXT, tid DOUBLE, msg TEXT);
CREATE TABLE clienti (gguid TEXT, gguidp TEXT, tid DOUBLE, arc INTEGER, ut TEXT, uta TEXT, nome TEXT, eta INTEGER, importo DOUBLE, nascita DATETIME, attivo BIT, foto OLEOBJECT, gguid_righe TEXT);
CREATE TABLE righe (gguid TEXT, gguidp TEXT, tid DOUBLE, descr TEXT);
CREATE TABLE stati (gguid TEXT, gguidp TEXT, tid DOUBLE, stato TEXT);
CREATE TABLE note (id INTEGER, testo TEXT);
INSERT INTO so_tables VALUES ('t1',1,'clienti','{{""additionals_tables"":[""stati""]}}'), ('t2',1,'righe','{{}}');
INSERT INTO so_fields VALUES ('f1',1,'clienti','righe',20,'{{""ntab"":""righe""}}'), ('f2',1,'clienti','nome',1,'{{}}');
INSERT INTO so_settings VALUES ('s1',1,'{{""SEED"":""seme123""}}');
INSERT INTO so_forms VALUES ('fo1',1,'Form A');
INSERT INTO lo_log VALUES ('l1',1,'log');
INSERT INTO clienti VALUES ('c1','',{Y}0310120000,0,'mario','','Rossi O''Neil',42,12.5,'1980-05-06 00:00:00',1,X'0102030405','r1'),
 ('c2','',20190310120000,0,'mario','','Bianchi',30,7.25,NULL,0,NULL,'r2');
INSERT INTO righe VALUES ('r1','c1',20190101000000,'riga uno'), ('r2','c2',20190101000000,'riga due');
INSERT INTO stati VALUES ('st1','c1',20190101000000,'aperto'), ('st2','c2',20190101000000,'chiuso');
INSERT INTO note VALUES (1,'x');
"

    ''' <summary>Runs SQL on a database file with sqlite3 (an .mdb is a SQLite file here) and gives back what it prints, lines joined by " / ".</summary>
    Shared Function Sql(Db As String, Testo As String) As String
        ' The path is quoted because temp paths may contain spaces; sqlite3 reads the SQL from
        ' standard input, and with no shell the redirected streams are available.
        Dim p = Process.Start(New ProcessStartInfo("sqlite3", """" & Db & """") With {.RedirectStandardInput = True, .RedirectStandardOutput = True, .UseShellExecute = False})
        ' Closing standard input gives sqlite3 end-of-file, which makes it run the whole script
        ' and exit.
        p.StandardInput.Write(Testo)
        p.StandardInput.Close()
        ' All output is read before WaitForExit so a full output pipe cannot stall the child; CRLF
        ' becomes LF and then every LF becomes " / ", so two result rows "c1|x" and "c2|" compare
        ' as the single string "c1|x / c2|".
        Sql = p.StandardOutput.ReadToEnd.Trim.Replace(vbCrLf, vbLf).Replace(vbLf, " / ")
        p.WaitForExit()
    End Function

    ''' <summary>
    ''' Base Nothing means the full Schema, and Base "" means only Altro; Altro always runs after
    ''' the base, so it can delete or alter what the schema just inserted.
    ''' </summary>
    Shared Function Db(Optional Altro As String = "", Optional Base As String = Nothing) As String
        ' A new GUID name each call means no test ever reuses another test's database file.
        Db = Path.Combine(Cartella, Guid.NewGuid.ToString("N") & ".mdb")
        Sql(Db, If(Base, Schema) & Altro)
    End Function

    ''' <summary>Clicks a Tools menu item, answering the dialogs it opens, and gives back the newest window of that tool.</summary>
    Shared Function Strumento(Of T As Form)(Voce As Integer, ParamArray Risposta() As String) As T
        ' Answers are queued before the click because the dialog timer takes them in order as the
        ' tool opens its dialogs.
        For Each R In Risposta : Risposte.Enqueue(R) : Next
        ' The menu item is found by reflection on FMain's non-public instance property named
        ' "BarButtonItem" plus the number, so Voce 6 clicks BarButtonItem6.
        UI(Sub() CType(GetType(FMain).GetProperty("BarButtonItem" & Voce, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(MMain.FM), DevExpress.XtraBars.BarItem).PerformClick())
        ' LastOrDefault gives the newest open window of type T, or Nothing when the tool refused
        ' the database and opened no window.
        Return UI(Function() Application.OpenForms.OfType(Of T).LastOrDefault)
    End Function

    ''' <summary>
    ''' Indice picks which of the editor's buttons is clicked; 0 is the first and 1 the second, and
    ''' Risposta, when given, answers the dialog that button opens.
    ''' </summary>
    Shared Sub Premi(B As DevExpress.XtraEditors.ButtonEdit, Optional Risposta As String = Nothing, Optional Indice As Integer = 0)
        If Risposta IsNot Nothing Then Risposte.Enqueue(Risposta)
        UI(Sub() B.PerformClick(B.Properties.Buttons(Indice)))
    End Sub

    ''' <summary>
    ''' The grid's values in row order, as strings, so the tests can compare them with array
    ''' equality.
    ''' </summary>
    Shared Function Righe(G As DevExpress.XtraGrid.GridControl, Campo As String) As String()
        Return UI(Function() CType(G.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) r(Campo).ToString).ToArray)
    End Function

    <Fact>
    Public Sub CompattaIlDbTenendoneUnaCopia()
        ' Three hundred 1000-byte random blobs are inserted and then deleted, so the file keeps
        ' about 300 KB of free pages that only a compaction gives back.
        Dim D = Db("CREATE TABLE big(x BLOB); WITH RECURSIVE n(i) AS (SELECT 1 UNION ALL SELECT i+1 FROM n WHERE i<300) INSERT INTO big SELECT randomblob(1000) FROM n; DELETE FROM big;")
        Dim Prima = New FileInfo(D).Length
        Dim F = Strumento(Of FCompattaDB)(6)
        Premi(F.ButtonEdit1, D)
        UI(Sub() F.SimpleButton1.PerformClick())
        Assert.Equal("Db compacted!", UI(Function() F.Label1.Text))
        ' Less than a quarter of the size before shows the free pages were dropped, not just
        ' copied.
        Assert.True(New FileInfo(D).Length < Prima / 4)
        ' The blob of c1 and the null photo of c2 must survive the compaction byte for byte.
        Assert.Equal("c1|0102030405 / c2|", Sql(D, "SELECT gguid, hex(foto) FROM clienti;"))
        ' The copy stays as the backup, the moved-aside original is gone.
        Assert.Single(Directory.GetFiles(Cartella, Path.GetFileNameWithoutExtension(D) & "_*.mdb"))
        ' The original moved aside with the extension "old" must be gone once the copy is in
        ' place.
        Assert.False(File.Exists(Path.ChangeExtension(D, "old")))
        ' A database with another password is refused each time, and leaves no .old behind.
        Dim Altra = Db("CREATE TABLE MSysPassword (pwd TEXT); INSERT INTO MSysPassword VALUES ('altra');")
        ' The path is set directly, so no file dialog opens and no answer is queued.
        UI(Sub() F.ButtonEdit1.Text = Altra)
        ' With the window's timer stopped, the label read after each click holds only what that
        ' click wrote.
        UI(Sub() F.Timer1.Stop())
        ' Two clicks check that the refusal does not depend on being the first attempt and that a
        ' failed attempt leaves nothing that changes the next one.
        For Each Volta In {1, 2}
            UI(Sub() F.SimpleButton1.PerformClick())
            Assert.Equal("Not a valid password.", UI(Function() F.Label1.Text))
        Next
        ' A refused database must not be moved aside at all.
        Assert.False(File.Exists(Path.ChangeExtension(Altra, "old")))
        UI(Sub() F.Close())
    End Sub

    <Fact>
    Public Sub TogliePasswordStandard()
        ' The MSysPassword row is what makes this file fail to open through the program's
        ' connection type, as the next assertion expects.
        Dim D = Db("CREATE TABLE MSysPassword (pwd TEXT); INSERT INTO MSysPassword VALUES ('<DB_PASSWORD>');")
        ' Avvia is called directly because MMain.CN is read below without going through UI, which
        ' would otherwise start the program.
        Avvia()
        ' The connection is built from the type of MMain.CN with a "Data Source=" string and
        ' opened late-bound on the test thread, so the check uses the program's own connection
        ' class and not the tool.
        Dim Apri As Action = Sub() CallByName(Activator.CreateInstance(MMain.CN.GetType, "Data Source=" & D), "Open", CallType.Method)
        Assert.ThrowsAny(Of Exception)(Apri)
        ' Item 7 opens the same FCompattaDB window as item 6, and its title tells the two modes
        ' apart.
        Dim F = Strumento(Of FCompattaDB)(7)
        Assert.Equal("Remove password", UI(Function() F.Text))
        Premi(F.ButtonEdit1, D)
        UI(Sub() F.SimpleButton1.PerformClick())
        Assert.Equal("Password removed!", UI(Function() F.Label1.Text))
        ' After the tool has run, the same open must succeed, which shows the password is gone.
        Apri()
        UI(Sub() F.Close())
    End Sub

    <Fact>
    Public Sub CompattaETogliPasswordVoglionoUnDbCheEsista()
        For Each Voce In {6, 7}
            Dim F = Strumento(Of FCompattaDB)(Voce)
            ' Both an empty path and a path to a missing file must be refused with the same
            ' message.
            For Each Percorso In {"", Path.Combine(Cartella, "manca.mdb")}
                UI(Sub() F.ButtonEdit1.Text = Percorso)
                UI(Sub() F.SimpleButton1.PerformClick())
                Assert.Equal("Please select a Database!", UI(Function() F.Label1.Text))
            Next
            UI(Sub() F.Close())
        Next
        ' Neither tool may create the missing file or a backup of it.
        Assert.Empty(Directory.GetFiles(Cartella, "manca*"))
    End Sub

    <Fact>
    Public Sub EstraeInUnNuovoDbLeTabelleScelteConFigliEAggiuntive()
        Dim D = Db(), Nuovo = Path.Combine(Cartella, "estratto.mdb")
        Dim F = Strumento(Of FSplitdb)(8, D)
        ' Only the data tables are listed; the so_ and lo_ tables and the table without gguid are
        ' not offered.
        Assert.Equal({"clienti", "righe", "stati"}, Righe(F.Gridcontrol3, "nometabella"))
        ' Row 2 is stati, and "All" makes it copied whole instead of by date.
        UI(Sub() CType(F.Gridcontrol3.DataSource, DataTable).Rows(2)("tipo") = "All")
        Risposte.Enqueue(Nuovo)
        UI(Sub() F.BarButtonItem1.PerformClick())
        Assert.Equal("Extract db terminated", UI(Function() F.Label1.Text))
        ' clienti by date: c1 only, with its child row whatever its date; stati all; so_ and lo_ whole; note never.
        Assert.Equal("c1|Rossi O'Neil|42|12.5|1980-05-06 00:00:00|1|0102030405", Sql(Nuovo, "SELECT gguid, nome, eta, importo, nascita, attivo, hex(foto) FROM clienti;"))
        ' The trailing 0 is the count of sqlite_master entries named note, so the table without
        ' gguid is not even created.
        Assert.Equal("r1 / st1 st2 / t1 t2 / f1 f2 / l1 / 0", Sql(Nuovo, "SELECT group_concat(gguid,' ') FROM righe; SELECT group_concat(gguid,' ') FROM stati; " &
                     "SELECT group_concat(gguid,' ') FROM so_tables; SELECT group_concat(gguid,' ') FROM so_fields; SELECT gguid FROM lo_log; SELECT count(*) FROM sqlite_master WHERE name='note';"))
        UI(Sub() F.Close())
    End Sub

    <Fact>
    Public Sub LeTabelleFiglieEAggiuntiveNonSpuntateSeguonoLeRigheEstratte()
        Dim D = Db(), Nuovo = Path.Combine(Cartella, "estratto_figli.mdb")
        Dim F = Strumento(Of FSplitdb)(8, D)
        ' Only clienti stays selected, yet its child table righe and its additional table stati
        ' still receive the rows tied to c1 (r1, st1) and nothing tied to c2.
        UI(Sub() CType(F.Gridcontrol3.DataSource, DataTable).Select("nometabella<>'clienti'").ToList.ForEach(Sub(R) R("seleziona") = False))
        Risposte.Enqueue(Nuovo)
        UI(Sub() F.BarButtonItem1.PerformClick())
        Assert.Equal("Extract db terminated", UI(Function() F.Label1.Text))
        Assert.Equal("c1 / r1 / st1 / t1 t2 / f1 f2 / s1 / l1", Sql(Nuovo, "SELECT group_concat(gguid,' ') FROM clienti; SELECT group_concat(gguid,' ') FROM righe; SELECT group_concat(gguid,' ') FROM stati; " &
                     "SELECT group_concat(gguid,' ') FROM so_tables; SELECT group_concat(gguid,' ') FROM so_fields; SELECT gguid FROM so_settings; SELECT gguid FROM lo_log;"))
        UI(Sub() F.Close())
    End Sub

    <Fact>
    Public Sub EstraeUnaQueryInUnPacchetto()
        Dim D = Db(), Pacchetto = Path.Combine(Cartella, "estratto.nios4")
        Dim F = Strumento(Of FEstraiDati)(11, D)
        ' The query is typed straight into the editor, and the first button runs it into the grid.
        UI(Sub() F.ButtonEdit1.Text = "SELECT * FROM [clienti] ORDER BY gguid")
        Premi(F.ButtonEdit1)
        Assert.Equal(2, UI(Function() F.Gridview3.RowCount))
        ' The second button asks for the package path and writes the package.
        Premi(F.ButtonEdit1, Pacchetto, 1)
        Assert.Equal("Package created", UI(Function() F.Label1.Text))
        Dim J As JObject
        ' The package is a zip whose entry estrazione.txt is password-protected; it is read into
        ' memory and parsed as UTF-8 JSON.
        Using Z = ZipFile.Read(Pacchetto), S As New MemoryStream
            Z("estrazione.txt").ExtractWithPassword(S, "<ZIP_PASSWORD>")
            J = JObject.Parse(Text.Encoding.UTF8.GetString(S.ToArray))
        End Using
        ' The SEED setting from so_settings is carried into the package's data object.
        Assert.Equal("seme123", J("data")("SEED").ToString)
        Dim Op = J("sync_box")(0)
        ' The first sync_box entry is an insert of c1, because the query orders by gguid.
        Assert.Equal("clienti insert c1", Op("tablename").ToString & " " & Op("command").ToString & " " & Op("gguid").ToString)
        Dim V = JObject.Parse(Op("cvalues").ToString)
        ' cvalues is a JSON string; the date comes out as a yyyyMMddHHmmss text, 1980-05-06 giving
        ' 19800506000000, and the yes/no field as 1.
        Assert.Equal("Rossi O'Neil 42 12.5 19800506000000 1", String.Join(" ", {"nome", "eta", "importo", "nascita", "attivo"}.Select(Function(k) V(k).ToString)))
        ' The false yes/no of c2 is written as 0.
        Assert.Equal(0, CInt(JObject.Parse(J("sync_box")(1)("cvalues").ToString)("attivo")))
        UI(Sub() F.Close())
    End Sub

    <Fact>
    Public Sub EstrazioniRifiutanoDbNonDelProgrammaEQueryCheNonLeggono()
        ' The label is cleared so the message checked next can only come from this refusal.
        UI(Sub() MMain.FM.Label1.Text = "")
        ' A database with no so_ tables opens no extraction window, so Strumento returns Nothing.
        Assert.Null(Strumento(Of FSplitdb)(8, Db(, "CREATE TABLE clienti (gguid TEXT, tid DOUBLE);")))
        Assert.Equal("The selected database is not from nios4", UI(Function() MMain.FM.Label1.Text))
        UI(Sub() MMain.FM.Label1.Text = "")
        ' so_tables are present here, but a so_settings param of {} is refused the same way.
        Assert.Null(Strumento(Of FEstraiDati)(11, Db("UPDATE so_settings SET param='{}';")))
        Assert.Equal("The selected database is not from nios4", UI(Function() MMain.FM.Label1.Text))
        Dim D = Db()
        Dim F = Strumento(Of FEstraiDati)(11, D)
        ' Write statements are refused whatever their letter case, and a query that reads no table
        ' gives a different message.
        For Each Q In {"UPDATE note SET testo='y'", "insert into note VALUES (2,'y')", "DELETE FROM note", "SELECT 1"}
            UI(Sub() F.ButtonEdit1.Text = Q)
            Premi(F.ButtonEdit1)
            Assert.Equal(If(Q = "SELECT 1", "Sql invalid", "NO SQL UPDATE/INSERT/DELETE!"), UI(Function() F.Label1.Text))
        Next
        ' The note table must be unchanged after every refused statement.
        Assert.Equal("1|x", Sql(D, "SELECT * FROM note;"))
        UI(Sub() F.Close())
    End Sub

    <Fact>
    Public Sub FondeLeRigheNuoveEPiuRecenti()
        Dim A = Db($"DELETE FROM clienti; INSERT INTO clienti VALUES
 ('c1','',{Y}0310120000,0,'mario','','Nuovo',42,12.5,'1980-05-06 00:00:00',1,X'0102',''), ('c2','',{Y}0101000000,0,'mario','','A2',1,1,NULL,0,NULL,''),
 ('c3','',{Y}0401000000,0,'mario','','Terzo',3,3.5,'2000-01-02 03:04:05',1,X'AABB',''), ('c4','',20190101000000,0,'mario','','Vecchio',4,4,NULL,0,NULL,''),
 ('c5','',{Y}0501000000,0,'mario','','A5',5,5,NULL,0,NULL,''), ('c6','',{Y}0601000000,0,'mario','','A6',6,6,NULL,NULL,NULL,'');
 CREATE TABLE [archivio clienti] (gguid TEXT, tid DOUBLE);")
        ' B's column extra, which A lacks, keeps its value.
        Dim B = Db($"DELETE FROM clienti; ALTER TABLE clienti ADD COLUMN extra TEXT; INSERT INTO clienti (gguid, tid, nome, attivo, extra) VALUES ('c1',{Y}0101000000,'B1',0,'tenuto'), ('c2',{Y}0201000000,'B2',1,''), ('c5',{Y}0501000000,'B5',0,'');")
        ' Item 10 merges the first database chosen (A, the source) into the second (B, the
        ' destination).
        Dim F = Strumento(Of FFusioneDB)(10)
        Premi(F.ButtonEdit1, A)
        ' The source list includes "archivio clienti", which B lacks, so it is absent from the
        ' destination list.
        Assert.Equal({"archivio clienti", "clienti", "righe", "stati"}, Righe(F.GridControl3, "nometabella"))
        Premi(F.ButtonEdit2, B)
        Assert.Equal({"clienti", "righe", "stati"}, Righe(F.GridControl1, "nometabella"))
        ' "Yes" answers the merge confirmation.
        Risposte.Enqueue("Yes")
        UI(Sub() F.BarButtonItem1.PerformClick())
        Assert.Equal("Merge completed", UI(Function() F.Label1.Text))
        ' c1 newer in A: updated; c2 older and c5 equal: kept; c3 new: inserted; c4 out of the date range: left out.
        Assert.Equal($"c1|{Y}0310120000.0|Nuovo|42|12.5|1980-05-06 00:00:00|1|0102 / c2|{Y}0201000000.0|B2||||1| / c3|{Y}0401000000.0|Terzo|3|3.5|2000-01-02 03:04:05|1|AABB / c5|{Y}0501000000.0|B5||||0|",
                     Sql(B, "SELECT gguid, tid, nome, eta, importo, nascita, attivo, hex(foto) FROM clienti WHERE gguid<>'c6' ORDER BY gguid;"))
        ' c6, new with a null yes/no, goes in as no.
        Assert.Equal("tenuto / c6|0", Sql(B, "SELECT extra FROM clienti WHERE gguid='c1'; SELECT gguid, attivo FROM clienti WHERE gguid='c6';"))
        UI(Sub() F.Close())
    End Sub

    <Fact>
    Public Sub CopiaLeColonneUgualiNelDbSvuotato()
        ' With Base "" this database has only these statements: eta is TEXT here and INTEGER in A,
        ' extra exists only here, and the so_ rows carry other keys.
        Dim A = Db(), B = Db("
CREATE TABLE so_tables (gguid TEXT, tid DOUBLE, tablename TEXT, param MEMO);
CREATE TABLE so_fields (gguid TEXT, tid DOUBLE, tablename TEXT, fieldname TEXT, fieldtype INTEGER, param MEMO);
CREATE TABLE so_forms (gguid TEXT, tid DOUBLE, formlabel TEXT);
CREATE TABLE clienti (gguid TEXT, tid DOUBLE, nome TEXT, eta TEXT, attivo BIT, foto OLEOBJECT, extra TEXT, nascita DATETIME);
INSERT INTO so_tables VALUES ('tb1',1,'clienti','old'), ('tb2',1,'altra','{}');
INSERT INTO so_fields VALUES ('fb1',1,'clienti','nome',1,'old'), ('fb2',1,'clienti','extra',1,'{}');
INSERT INTO so_forms VALUES ('fob1',1,'Form B');
INSERT INTO clienti (gguid) VALUES ('old');", "")
        Dim Struttura = Path.Combine(Cartella, "struttura.txt")
        Dim F = Strumento(Of FCopiadb)(12)
        Premi(F.ButtonEdit1, A)
        Premi(F.ButtonEdit2, B)
        ' Each clienti mapping row is formatted as source>destination:type:status for easy
        ' comparison.
        Dim Analisi = Function(W As FCopiadb) UI(Function() CType(W.GridControl3.DataSource, DataTable).Rows.Cast(Of DataRow).Where(Function(r) r("tabellato").ToString = "clienti").Select(Function(r) $"{r("campofrom")}>{r("campoto")}:{r("tipoto")}:{r("trovato")}").ToArray)
        Dim Stati = {"gguid>gguid:130:same", "tid>tid:5:same", "nome>nome:130:same", "eta>eta:130:different", "nascita>nascita:7:same", "attivo>attivo:11:same", "foto>foto:128:same", ">extra:130:no matches"}
        Assert.Equal(Stati, Analisi(F))
        Risposte.Enqueue(Struttura)
        UI(Sub() F.BarButtonItem2.PerformClick())
        ' Each copy empties the destination's clienti and fills it from A; eta stays empty because
        ' its status is "different", and extra stays empty because nothing matches it.
        Dim Copia = Sub(W As FCopiadb)
                        Risposte.Enqueue("Yes")
                        UI(Sub() W.BarButtonItem1.PerformClick())
                        Assert.Equal("Copia eseguita", UI(Function() MMain.FM.Label1.Text))
                        Assert.Equal("c1|Rossi O'Neil||1|0102030405|1980-05-06 00:00:00 / c2|Bianchi||0||", Sql(B, "SELECT gguid, nome, eta, attivo, hex(foto), nascita FROM clienti ORDER BY gguid;"))
                        ' so_ rows replaced by key; those of a table or field the destination lacks are not copied.
                        Assert.Equal("tb2|altra|{} / t1|clienti|{""additionals_tables"":[""stati""]} / fb2|extra / f2|nome / fo1",
                                     Sql(B, "SELECT gguid, tablename, param FROM so_tables; SELECT gguid, fieldname FROM so_fields; SELECT gguid FROM so_forms;"))
                        ' B is reset to its single 'old' row so the next call can expect exactly
                        ' the same result.
                        Sql(B, "DELETE FROM clienti; INSERT INTO clienti (gguid) VALUES ('old');")
                    End Sub
        Copia(F)
        ' The saved structure loads back as the analysis left it, and Start copies with it, in this window and in a new one.
        UI(Sub() CType(F.GridControl3.DataSource, DataTable).Rows.Clear())
        Risposte.Enqueue(Struttura)
        UI(Sub() F.BarButtonItem3.PerformClick())
        Assert.Equal(Stati, Analisi(F))
        Copia(F)
        ' A file in the first format ({tfrom, cfrom, tyfrom, tto, cto}) takes the analysed types and statuses.
        Dim Vecchia = Path.Combine(Cartella, "struttura1.txt"), J = JObject.Parse(File.ReadAllText(Struttura))
        ' Removing tyto and trovato from each "str" entry turns the saved file into the first
        ' format.
        For Each R As JObject In J("str") : R.Remove("tyto") : R.Remove("trovato") : Next
        File.WriteAllText(Vecchia, J.ToString)
        ' A new window has no databases chosen by the test, yet after loading the file its
        ' analysis must match the one above.
        Dim G = Strumento(Of FCopiadb)(12)
        Risposte.Enqueue(Vecchia)
        UI(Sub() G.BarButtonItem3.PerformClick())
        Assert.Equal(Stati, Analisi(G))
        Copia(G)
        UI(Sub() G.Close())
        ' An insert the destination refuses stops the copy with its error (the status line's timer, left running by the
        ' copies above, is stopped so that it does not reset the message first).
        Sql(B, "CREATE UNIQUE INDEX unico ON clienti(length(gguid));")
        UI(Sub() MMain.FM.Timer1.Stop())
        Risposte.Enqueue("Yes")
        UI(Sub() F.BarButtonItem1.PerformClick())
        Assert.Contains("constraint", UI(Function() MMain.FM.Label1.Text), StringComparison.OrdinalIgnoreCase)
        ' The same file as source and destination is refused.
        Premi(F.ButtonEdit2, A)
        Assert.Equal("Stesso database", UI(Function() MMain.FM.Label1.Text))
        UI(Sub() F.Close())
    End Sub
End Class
