' Main MDI window of a translation tool. It opens package files into template child forms,
' synchronizes a local database with a remote account, saves edited translations to the
' `translations` table and posts them as JSON to a web service. It also launches database utility
' forms and shows every outcome on a coloured status label that a timer resets. Opened templates
' are kept in `ListaForm`, so that after a sync or a new language each one has its language data
' reloaded through `CaricaLingua`. Pop-up menu items are created on `BarManager1` and tracked so
' that `ResettaPopMenu` can remove them in one pass.
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports DevExpress.XtraBars.Docking2010
Imports DevExpress.XtraBars
Imports System.Data.OleDb
Imports System.Net
Imports Newtonsoft.Json
Imports System.IO
Imports SyncNios4V2
Imports Newtonsoft.Json.Linq


Class FMain

    ''' <summary>
    ''' Every template opened from the toolbar or at startup is added here; sync and Add Language
    ''' walk this list to refresh each form's languages.
    ''' </summary>
    Public ListaForm As New List(Of FTemplate)
    ''' <summary>
    ''' Only items created with `AggiungiAMenu` set to True are tracked here, so only those are
    ''' removed by `ResettaPopMenu`.
    ''' </summary>
    Public BottoniMenuPop As New List(Of BarItem)
    ''' <summary>
    ''' One shared sync object; besides synchronizing, its `DB` runs the SQL writes in this form and
    ''' supplies their error messages.
    ''' </summary>
    Public Sincro As New CSyncNios4
    Sub New()
        InitializeComponent()
        ' Setting the widths of columns 1 and 2 to zero hides those layout columns at startup,
        ' leaving column 0 as the only visible area.
        TableLayoutPanel1.ColumnStyles(1).Width = 0
        TableLayoutPanel1.ColumnStyles(2).Width = 0
        If SuperUtente = False Then
            ' BarButtonItem4, the save-translations command, stays hidden unless `SuperUtente` is
            ' set; opening a package can later show it again only under the same condition.
            BarButtonItem4.Visibility = BarItemVisibility.Never
        End If
        NT.SvuotaTEMP()
        NT.SvuotaFILE()


    End Sub

    Public Sub ResettaPopMenu()
        'Rimuoviamo i bottoni dal popmenu
        For Each b As BarItem In BottoniMenuPop
            ' Each tracked item is removed from the bar manager itself, not just from the list, so
            ' it no longer exists for any menu.
            BarManager1.Items.Remove(b)
        Next
        BottoniMenuPop.Clear()
    End Sub

    ''' <summary>
    ''' Creates a button on `BarManager1`, stores `Verbo` in its `Tag` for whoever handles the
    ''' click, and returns it so the caller can place it in a menu or submenu.
    ''' </summary>
    Public Function AggiungiVocePopMenu(ByVal Descrizione As String, ByVal Verbo() As Object, Immagine As Image, Optional AggiungiAMenu As Boolean = True) As BarItem
        Dim nb As BarItem = BarManager1.Items.CreateButton(Descrizione)
        nb.Tag = Verbo
        If IsNothing(Immagine) = False Then
            nb.Glyph = Immagine
        Else
            ' With no image supplied, a blank placeholder glyph is used instead of leaving `Glyph`
            ' empty.
            nb.Glyph = My.Resources.Resources.vuoto32
        End If

        If AggiungiAMenu = True Then
            BottoniMenuPop.Add(nb)
        End If
        Return nb
    End Function

    ''' <summary>
    ''' Builds a submenu holding the given buttons; unlike `AggiungiVocePopMenu`, a Nothing image is
    ''' assigned as it is, with no placeholder.
    ''' </summary>
    Public Function AggiungiMenuPopMenu(ByVal Descrizione As String, Immagine As Image, ByVal Bottoni As List(Of BarItem), Optional AggiungiAMenu As Boolean = True) As BarItem

        Dim nb As BarItem = BarManager1.Items.CreateMenu(Descrizione, Bottoni.ToArray)
        nb.Caption = Descrizione
        nb.Glyph = Immagine

        If AggiungiAMenu = True Then
            BottoniMenuPop.Add(nb)
        End If

        Return nb
    End Function

    Private Sub BarButtonItem1_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem1.ItemClick
        Dim f As New OpenFileDialog
        f.Filter = "Package Nios4 (*.nios4)|*.nios4"
        f.Title = "Select package to open"
        f.FileName = ""
        ' `And` evaluates both tests, and an empty file name after OK is treated the same as
        ' Cancel.
        If f.ShowDialog = Windows.Forms.DialogResult.OK And f.FileName <> "" Then
            Dim t As Dictionary(Of String, Object) = CaricaPacchetto(f.FileName)
            ' `CaricaPacchetto` signals failure by returning Nothing; the reason is then read from
            ' `Errore.MessaggioErrore`.
            If IsNothing(t) = True Then
                VisualizzaErrore(Errore.MessaggioErrore)
                Exit Sub
            End If
            Dim nf As New FTemplate

            nf.PercorsoPacchetto = f.FileName

            nf.Show()

            nf.Template = t

            nf.MdiParent = Me

            ' Registering the form here is what lets a later sync or new language reload its
            ' language list.
            ListaForm.Add(nf)

            ' Opening a package makes Add Language visible, and Save Translations for a super user.
            If SuperUtente Then BarButtonItem4.Visibility = BarItemVisibility.Always
            BarButtonItem5.Visibility = BarItemVisibility.Always

            ' Each newly opened template starts on its first tab page.
            nf.XtraTabControl1.SelectedTabPage = nf.XtraTabPage1

        End If
    End Sub

    ''' <summary>
    ''' `VisualizzaNormale`, `VisualizzaConferma` and `VisualizzaErrore` differ only in label colour
    ''' (grey, green, red); each starts `Timer1`, so the message reverts after one timer interval.
    ''' </summary>
    Public Sub VisualizzaNormale(Messaggio As String)
        Label1.BackColor = Color.DimGray
        Label1.Text = Messaggio
        Timer1.Start()
    End Sub

    Public Sub VisualizzaConferma(Messaggio As String)
        Label1.BackColor = Color.ForestGreen
        Label1.Text = Messaggio
        Timer1.Start()
    End Sub

    Public Sub VisualizzaErrore(Messaggio As String)
        Label1.BackColor = Color.IndianRed
        Label1.Text = Messaggio
        Timer1.Start()
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' `VisualizzaNormale` restarts the timer, so `Stop` has to come after it; in the reverse
        ' order the timer would keep ticking every interval.
        VisualizzaNormale("Ready")
        Timer1.Stop()
    End Sub

    Private Sub BarButtonItem2_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem2.ItemClick
        If MsgBox("Synchronize data?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, NomeProgramma) = MsgBoxResult.No Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Errore.reset()
        Try

            ' 0 is used when no previous sync value has been saved, so the first sync starts from
            ' zero.
            Dim tiddata As Double = 0

            ' The file text is converted implicitly to `Double`; non-numeric content throws and is
            ' reported by the `Catch` below.
            If File.Exists(PercorsoProgramma & "data\tiddata.txt") Then tiddata = File.ReadAllText(PercorsoProgramma & "data\tiddata.txt")

            ' The sync account comes from data\data.json (SYNCUSER, SYNCDATABASE, SYNCPASSWORD).
            If Sincro.Synchronize(Settaggi("SYNCUSER"), Settaggi("SYNCDATABASE"), Settaggi("SYNCPASSWORD"), CN, tiddata) Then

                ' The file is rewritten only after a successful sync, with whatever `tiddata`
                ' holds once `Synchronize` returns, so the next run starts from that value; on
                ' failure the stored value is left as it was.
                File.WriteAllText(PercorsoProgramma & "data\tiddata.txt", tiddata.ToString)
                Me.Cursor = Cursors.Default
                VisualizzaConferma("Synchronization completed")

            Else
                Me.Cursor = Cursors.Default
                VisualizzaErrore(Sincro.DB.ErrorN.ErrorMessage)
                Exit Sub
            End If

            ' Synchronization may have changed the language data, so each open template reloads
            ' its languages.
            For Each tf As FTemplate In ListaForm
                CaricaLingua(tf)
            Next

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ' Exceptions are recorded with error code "1", the same code used by the other
            ' handlers in this form.
            Errore.CodiceErrore = "1"
            Errore.MessaggioErrore = ex.Message
            VisualizzaErrore(ex.Message)
        End Try
    End Sub

    Private Sub BarButtonItem3_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem3.ItemClick
        If MsgBox("Submit translations?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, NomeProgramma) = MsgBoxResult.No Then Exit Sub

        Errore.reset()
        Try
            'Costruiamo le traduzioni
            Dim tt As New List(Of Dictionary(Of String, Object))

            ' All rows of the table are sent, not only recently edited ones, and the column names
            ' are mapped to the keys the service expects: word→termine, language→lingua,
            ' translation→traduzione.
            Dim dt As DataTable = NT.Tabella("SELECT * FROM translations", Nothing)

            For Each dr As DataRow In dt.Rows
                Dim riga As New Dictionary(Of String, Object)
                riga.Add("gguid", dr("gguid"))
                riga.Add("tid", dr("tid"))
                riga.Add("termine", dr("word"))
                riga.Add("lingua", dr("language"))
                riga.Add("traduzione", dr("translation"))
                tt.Add(riga)
            Next

            Dim t As New Dictionary(Of String, Object)
            ' The payload is a single object whose `traduzioni` key holds the array of rows.
            t.Add("traduzioni", tt)

            ' With no rows nothing is posted, yet the handler still reaches the success message at
            ' the end.
            If tt.Count > 0 Then

                Dim u As String = "https://tools.vendor.example/support/ws/index.php?action=set_traduzioni"

                Dim req As HttpWebRequest

                req = NT.CreaConnessioneHTTP(u)
                req.ContentType = ("application/json")
                req.Method = ("POST")

                Dim json As String = JsonConvert.SerializeObject(t)

                Dim bytes As Byte() = System.Text.Encoding.UTF8.GetBytes(json)

                ' `HttpWebRequest` needs `ContentLength` set before the request stream is opened;
                ' it is the UTF-8 byte count, not the character count.
                req.ContentLength = bytes.Length

                Dim newStream As IO.Stream = req.GetRequestStream
                newStream.Write(bytes, 0, bytes.Length)
                newStream.Close()

                Dim resp As HttpWebResponse = req.GetResponse
                Dim sr As New StreamReader(resp.GetResponseStream, System.Text.Encoding.Default)

                ' The reply is expected as a JSON object carrying `error` and, when it is true,
                ' `error_code` and `error_message`; a missing `error` key throws and is caught
                ' below.
                Dim a As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(sr.ReadToEnd)
                sr.Close()
                resp.Close()

                If a("error") = True Then
                    Errore.CodiceErrore = a("error_code")
                    Errore.MessaggioErrore = a("error_message")
                    VisualizzaErrore(Errore.MessaggioErrore)
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            Errore.CodiceErrore = "1"
            Errore.MessaggioErrore = ex.Message
            VisualizzaErrore(ex.Message)
            Exit Sub
        End Try
        VisualizzaConferma("Translations sent successfully")
    End Sub

    ''' <summary>
    ''' Writes every grid row of the active template flagged as changed (`nn` = 1) into the
    ''' `translations` table, updating rows that already have a gguid and inserting the others.
    ''' </summary>
    Private Sub BarButtonItem4_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem4.ItemClick
        Try

            Dim mdi As Form = Me.ActiveMdiChild
            If IsNothing(mdi) Then
                VisualizzaErrore("Select the template from where to save the translations")
                Exit Sub
            End If

            ' If the active child is not a template, nothing is saved, yet the confirmation at the
            ' end is still shown.
            If TypeOf mdi Is FTemplate Then

                Dim tf As FTemplate = CType(mdi, FTemplate)

                If tf.ComboBoxEdit1.Text = "" Then
                    VisualizzaErrore("Select the language to be saved")
                    Exit Sub
                End If

                ' Assicuriamoci che ogni modifica venga salvata nel dataset
                tf.GridView1.CloseEditor()
                tf.GridView1.PostEditor()

                Dim Lingua As String = tf.ComboBoxEdit1.Text

                Dim dt As DataTable = tf.GridControl1.DataSource


                For Each dr As DataRow In dt.Rows
                    ' Rows with `nn` = 1 are the ones changed since the last save; all other rows
                    ' are skipped.
                    If dr("nn") = 1 Then
                        'Verifichiamo se già esiste
                        If dr("gguid") <> "" Then
                            'Facciamo l'UPDATE
                            If Sincro.DB.SetSQL("UPDATE translations SET [word]='" & NT.CONVAP(dr("termine")) & "',[translation]='" & NT.CONVAP(NT.CheckStringDBNull(dr("traduzione"))) & "',tid=" & NT.NTID.ToString & " WHERE gguid='" & NT.CONVAP(dr("gguid")) & "'", CN, False) = False Then
                                VisualizzaErrore(Sincro.DB.ErrorN.ErrorMessage)
                                ' Saving stops at the first failing row; rows handled before it
                                ' are already written and flagged as clean.
                                Exit Sub
                            End If
                        Else
                            'Facciamo l'INSERT
                            Dim gguidT As String = Guid.NewGuid.ToString
                            ' Inserts pass 0 for `id` and tag the row with the language currently
                            ' chosen in the combo box.
                            If Sincro.DB.SetSQL("INSERT INTO translations (id,word,[language],[translation],GGUID,TID) VALUES(0,'" & NT.CONVAP(dr("termine")) & "','" & NT.CONVAP(Lingua) & "','" & NT.CONVAP(NT.CheckStringDBNull(dr("traduzione"))) & "','" & gguidT & "'," & NT.NTID.ToString & ")", CN, False) = False Then
                                VisualizzaErrore(Sincro.DB.ErrorN.ErrorMessage)
                                Exit Sub
                            End If
                            ' Writing the new GUID back into the grid row makes the next save of
                            ' this row an UPDATE instead of a second INSERT.
                            dr("gguid") = gguidT
                        End If

                        ' Clearing the flag stops an unchanged row from being written again on the
                        ' next save.
                        dr("nn") = 0

                    End If
                Next

            End If

        Catch ex As Exception
            Errore.CodiceErrore = "1"
            Errore.MessaggioErrore = ex.Message
            VisualizzaErrore(ex.Message)
            Exit Sub
        End Try
        FM.VisualizzaConferma("Translations successfully saved")
    End Sub

    ''' <summary>
    ''' Returns the next ID for a table: 1 when it is empty, otherwise the top row's `id` plus 1
    ''' from a descending-ID query. For example, a highest ID of 41 gives 42. The value is always
    ''' read from the `id` column, so `NomeCampo` must include it.
    ''' </summary>
    Function IDRiga(ByVal NomeCampo As String, ByVal NomeTabella As String) As Single
        Dim idx As DataTable = NT.Tabella("SELECT " & NomeCampo & " FROM " & NomeTabella & " ORDER BY ID desc", Nothing)
        If idx.Rows.Count = 0 Then
            Return 1
        Else
            Return idx.Rows(0)("id") + 1
        End If
    End Function

    Private Sub BarButtonItem5_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem5.ItemClick

        Dim nl As String = InputBox("Enter new language", NomeProgramma)
        ' `InputBox` returns an empty string on Cancel, so cancelling does nothing.
        If nl <> "" Then

            Dim dt = NT.Tabella("SELECT * FROM languages WHERE [language]='" & NT.CONVAP(nl) & "'", Nothing)

            ' An exact-name match blocks a duplicate language before anything is inserted.
            If dt.Rows.Count > 0 Then
                VisualizzaErrore("Language already present")
                Exit Sub
            End If


            If Sincro.DB.SetSQL("INSERT INTO languages([language]) VALUES ('" & NT.CONVAP(nl) & "')", Nothing, False) = False Then
                FM.VisualizzaErrore(Sincro.DB.ErrorN.ErrorMessage)
                Exit Sub
            End If

            ' Every open template reloads its languages so the new one appears in each form.
            For Each tf As FTemplate In ListaForm
                CaricaLingua(tf)
            Next

        End If

    End Sub

    Private Sub FMain_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The product version is appended to the window title.
        Me.Text &= " - " & Me.ProductVersion


        If TemplateDaAprire <> "" Then
            ' Double quotes are stripped so that a quoted path still loads.
            TemplateDaAprire = Replace(TemplateDaAprire, """", "")
            Dim t As Dictionary(Of String, Object) = CaricaPacchetto(TemplateDaAprire)
            If IsNothing(t) = True Then
                VisualizzaErrore(Errore.MessaggioErrore)
                Exit Sub
            End If
            Dim nf As New FTemplate

            nf.PercorsoPacchetto = TemplateDaAprire

            nf.Template = t

            nf.MdiParent = Me

            nf.XtraTabControl1.SelectedTabPage = nf.XtraTabPage1

            nf.Show()

            ListaForm.Add(nf)

            If SuperUtente Then BarButtonItem4.Visibility = BarItemVisibility.Always
            BarButtonItem5.Visibility = BarItemVisibility.Always

            ' Clearing the value means the startup template is opened only once.
            TemplateDaAprire = ""
        End If

        If NT.PresenzaAggiornamentiEXE Then
            If MsgBox("There is a new update. Install it?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, NomeProgramma) = MsgBoxResult.Yes Then
                'Facciamo partire l'update

                Dim fu As String = NT.PresenzaFileUpdate

                If fu <> "" Then
                    Try
                        ' The current executable is copied beside itself with a `.backup` suffix
                        ' before the update starts; a failed copy is ignored and the update still
                        ' runs.
                        Dim fi As New FileInfo(Application.ExecutablePath)
                        'Facciamo il backup dell'eseguibile
                        File.Copy(Application.ExecutablePath, fi.DirectoryName & "\" & fi.Name & "." & NT.NTID.ToString & ".backup")
                    Catch ex As Exception

                    End Try
                    Process.Start(fu)
                End If
                ' The application ends whenever the user accepts the update, even when no update
                ' file was found and nothing was started.
                Me.Close()
                End
            End If
        End If
    End Sub

    Private Sub FMain_Activated(sender As Object, e As EventArgs) Handles Me.Activated
    End Sub

    Private Sub BarButtonItem6_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem6.ItemClick
        Dim cp As New FCompattaDB
        ' The same `FCompattaDB` form serves two jobs, chosen through `TipoLavoro`: compacting
        ' here and password removal in the next handler.
        cp.TipoLavoro = FCompattaDB.TTipoLavoro.Compatta
        cp.Show()
    End Sub

    Private Sub BarButtonItem7_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem7.ItemClick
        Dim cp As New FCompattaDB
        cp.TipoLavoro = FCompattaDB.TTipoLavoro.TogliPassword
        cp.Show()
    End Sub

    Private Sub BarButtonItem8_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem8.ItemClick
        Dim f As New OpenFileDialog
        f.Filter = "Database Access (*.mdb)|*.mdb"
        f.Title = "Select database from which to extract data"
        f.FileName = ""
        If f.ShowDialog = Windows.Forms.DialogResult.OK And f.FileName <> "" Then

            ' The opened connection is handed to `FSplitdb`, which uses it to check for the
            ' `so_tables` table; a database without that table is rejected.
            Dim cnn As New OleDbConnection
            Try
                cnn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & f.FileName & ";Persist Security Info=False;Jet OLEDB:Database Password=<DB_PASSWORD>"
                cnn.Open()
            Catch ex As Exception
                FM.VisualizzaErrore(ex.Message)
                Exit Sub
            End Try

            Dim nf As New FSplitdb
            nf.CNN = cnn
            Dim st As Boolean = nf.EsisteTabella("so_tables")
            If st = False Then
                FM.VisualizzaErrore("The selected database is not from nios4")
                nf = Nothing
                Exit Sub
            End If

            nf.PercorsoDatabase = f.FileName
            nf.Show()

        End If
    End Sub

    Private Sub BarButtonItem9_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem9.ItemClick
        Dim nf As New FAddons
        nf.MdiParent = Me
        nf.Show()
    End Sub

    Private Sub BarButtonItem10_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem10.ItemClick
        Dim nf As New FFusioneDB
        nf.Show()
    End Sub

    Private Sub BarButtonItem11_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem11.ItemClick
        Dim f As New OpenFileDialog
        f.Filter = "Database Access (*.mdb)|*.mdb"
        f.Title = "Select database from which to extract data"
        f.FileName = ""
        If f.ShowDialog = Windows.Forms.DialogResult.OK And f.FileName <> "" Then

            Dim cnn As New OleDbConnection
            Dim dbok As Boolean = True
            Dim nseme As String = ""
            Try
                cnn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & f.FileName & ";Persist Security Info=False;Jet OLEDB:Database Password=<DB_PASSWORD>"
                cnn.Open()

                ' The first row of `so_settings` must hold a JSON `param` object with a `SEED`
                ' key; each missing step sets `dbok` to False, which rejects the database.
                Dim dt As DataTable = NT.Tabella("SELECT * FROM so_settings", cnn)

                If IsNothing(dt) = False Then

                    If dt.Rows.Count > 0 Then

                        'Recuperiamo il seme

                        Dim setting As JObject = JsonConvert.DeserializeObject(Of JObject)(dt.Rows(0)("param"))

                        If IsNothing(setting) = False Then

                            If setting.TryGetValue("SEED", Nothing) Then
                                nseme = setting("SEED").ToString
                            Else
                                dbok = False
                            End If
                        Else
                            dbok = False
                        End If

                    Else
                        dbok = False
                    End If
                Else
                    dbok = False
                End If

                If dbok = False Then
                    FM.VisualizzaErrore("The selected database is not from nios4")
                    Exit Sub
                End If
            Catch ex As Exception
                FM.VisualizzaErrore(ex.Message)
                Exit Sub
            End Try

            Dim nf As New FEstraiDati
            nf.CNN = cnn
            ' The seed read from the settings row is passed on to the extraction form together
            ' with the open connection.
            nf.Seme = nseme
            Dim st As Boolean = nf.EsisteTabella("so_tables")
            If st = False Then
                FM.VisualizzaErrore("The selected database is not from nios4")
                nf = Nothing
                Exit Sub
            End If

            nf.PercorsoDatabase = f.FileName
            nf.Show()

        End If
    End Sub

    Private Sub BarButtonItem12_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem12.ItemClick
        ' Like `FFusioneDB`, this form opens as a separate window rather than as an MDI child.
        Dim nf As New FCopiadb
        nf.Show()
    End Sub
End Class
