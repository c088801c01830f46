Imports System.IO
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Data.OleDb
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid.Views.Grid

Friend Class FSplitdb
    Public PercorsoDatabase As String = ""
    Public CNN As OleDbConnection = Nothing
    Dim CNA As OleDbConnection = Nothing

    Private Dati As Dictionary(Of String, List(Of String))


    Public Function EsisteTabella(NomeTabella As String) As Boolean
        ' The "TABLE" restriction returns user tables only. Views and Access system tables are
        ' excluded. The name match ignores case.
        Dim TabelleDB As DataTable = CNN.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
        Dim I As Integer
        For I = 0 To TabelleDB.Rows.Count - 1
            If UCase(TabelleDB.Rows(I)("TABLE_NAME").ToString) = UCase(NomeTabella) Then
                Return True
            End If
        Next
        Return False

    End Function


    Private Sub FSplitdb_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'Svuoto le tabelle e i campi
        Dim dt As New DataTable

        Dim dc As DataColumn = New DataColumn()
        dc.ColumnName = "seleziona"
        dc.DataType = Type.GetType("System.Boolean")
        dt.Columns.Add(dc)

        dc = New DataColumn()
        dc.ColumnName = "nometabella"
        dc.DataType = Type.GetType("System.String")
        dt.Columns.Add(dc)

        dc = New DataColumn()
        dc.ColumnName = "tipo"
        dc.DataType = Type.GetType("System.String")
        dt.Columns.Add(dc)


        dc = New DataColumn()
        dc.ColumnName = "bloccata"
        dc.DataType = Type.GetType("System.Int32")
        dt.Columns.Add(dc)

        Dim TabelleDB As DataTable = CNN.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
        Dim I As Integer
        For I = 0 To TabelleDB.Rows.Count - 1
            Dim tabella As String = TabelleDB.Rows(I)("TABLE_NAME").ToString
            ' The whole table is read only to check which columns it has.
            Dim TAltro As DataTable = NT.Tabella("SELECT * FROM " & tabella, CNN)
            ' Only tables with both gguid and tid can be exported. Both columns are needed for
            ' date filtering and linking.
            If TAltro.Columns.Contains("gguid") And TAltro.Columns.Contains("tid") Then

                ' so_/lo_ tables are left out of the list because Procedi always copies them.
                If Mid(tabella, 1, 3) <> "so_" And Mid(tabella, 1, 3) <> "lo_" Then
                    Dim R0 As DataRow = dt.NewRow
                    R0("seleziona") = True
                    R0("nometabella") = tabella
                    ' This must match one of the combo items added below. Procedi treats any value
                    ' other than "All" as a date filter.
                    R0("tipo") = "By Date"
                    R0("bloccata") = 0
                    dt.Rows.Add(R0)
                End If

            End If
        Next

        Gridcontrol3.DataSource = dt


        ' The default range is the current calendar year.
        Dim Datainizio As DateTime = New DateTime(Now.Year, 1, 1, 0, 0, 0)
        Dim DataFine As DateTime = New DateTime(Now.Year, 12, 31, 23, 59, 59)

        BarEditItem1.EditValue = Datainizio
        BarEditItem2.EditValue = DataFine

        RepositoryItemComboBox1.Items.Add("All")
        RepositoryItemComboBox1.Items.Add("By Date")


    End Sub

    ''' <summary>
    ''' Copies from CNN to CNA only the rows whose gguid is in listagguid. The rows are inserted one
    ''' at a time, in source order.
    ''' </summary>
    Private Function CopiaDati(NomeTabella As String, listagguid As List(Of String)) As Boolean
        Try
            Dim Fieldblob As New List(Of String)
            Errore.reset()

            Dim Tabella As DataTable = NT.Tabella("SELECT * FROM " & NomeTabella, CNN)

            For Each riga As DataRow In Tabella.Rows
                If listagguid.Contains(riga("gguid")) Then


                    Fieldblob.Clear()
                    Dim STRINSERT As String = "INSERT INTO " & NomeTabella & " ("
                    Dim STRVALUE As String = ") VALUES ("

                    For Each col As DataColumn In Tabella.Columns

                        Select Case col.DataType.ToString
                            Case "System.String"
                                STRINSERT = STRINSERT & "[" & col.ColumnName & "],"
                                STRVALUE = STRVALUE & "'" & NT.CONVAP(NT.CheckStringDBNull(riga(col.ColumnName))) & "',"
                            Case "System.Double", "System.Single"
                                STRINSERT = STRINSERT & "[" & col.ColumnName & "],"
                                STRVALUE = STRVALUE & NT.CONVI(NT.CheckValueDBNull(riga(col.ColumnName))).ToString & ","
                            Case "System.Int32"
                                STRINSERT = STRINSERT & "[" & col.ColumnName & "],"
                                STRVALUE = STRVALUE & NT.CheckValueDBNull(riga(col.ColumnName)).ToString & ","
                            Case "System.Boolean"
                                STRINSERT = STRINSERT & "[" & col.ColumnName & "],"
                                STRVALUE = STRVALUE & NT.CheckValueDBNull(riga(col.ColumnName)).ToString & ","
                            Case "System.DateTime"
                                If IsDBNull(riga(col.ColumnName)) Then
                                Else
                                    ' Null dates are left out of the INSERT. The target DATETIME
                                    ' column is the only nullable type CreaTabella creates, so it
                                    ' stays null.
                                    STRINSERT = STRINSERT & "[" & col.ColumnName & "],"
                                    STRVALUE = STRVALUE & "'" & Format(riga(col.ColumnName), "yyyy-MM-dd HH:mm:ss") & "',"
                                End If
                            Case "System.Byte[]"
                                ' Blob columns are not in the INSERT. They are written afterwards
                                ' by an UPDATE keyed on gguid, so the row must already exist.
                                Fieldblob.Add(col.ColumnName)
                            ' Any column of an unmapped type aborts the whole table copy, with
                            ' Errore set.
                            Case Else
                                Errore.CodiceErrore = "ddd"
                                Errore.MessaggioErrore = "Data type not recognited (" & col.DataType.ToString & ")"
                                Return False
                        End Select


                    Next

                    ' This drops the trailing comma from both parts. For example, "INSERT INTO t
                    ' ([a],[b]," plus ") VALUES (1,2," becomes "INSERT INTO t ([a],[b]) VALUES
                    ' (1,2)". The closing bracket of the column list comes from STRVALUE.
                    Dim istruzione As String = Mid(STRINSERT, 1, Len(STRINSERT) - 1) & Mid(STRVALUE, 1, Len(STRVALUE) - 1) & ")"

                    If NT.EseguiSQL(istruzione, CNA) = False Then Return False

                    'Aggiorno i campi blob
                    For Each campoBlob As String In Fieldblob
                        If Not IsDBNull(riga(campoBlob)) Then
                            Dim VByte() As Byte = riga(campoBlob)

                            ' OLE DB binds parameters by position, not by name. Add @f before @g,
                            ' in the same order they appear in the SQL.
                            Dim Imagecmd As New OleDbCommand("UPDATE " & NomeTabella & " SET [" & campoBlob & "]=@f WHERE GGUID=@g", CNA)

                            With Imagecmd

                                Dim paramf As New OleDbParameter("@f", SqlDbType.Image)

                                paramf.Value = VByte
                                .Parameters.Add(paramf)
                                .Parameters.AddWithValue("@g", riga("gguid"))
                                .ExecuteNonQuery()

                            End With
                        End If
                    Next




                End If
            Next

        Catch ex As Exception
            Errore.CodiceErrore = "X"
            Errore.MessaggioErrore = ex.Message
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Builds the target table from the source column types. Every column except DATETIME and
    ''' OLEOBJECT is NOT NULL with a default.
    ''' </summary>
    Private Function CreaTabella(Tabella As DataTable, NomeTabella As String) As Boolean
        Try
            Errore.reset()

            Dim STRCREA As String = "CREATE TABLE [" & NomeTabella & "] ("
            Dim IndiceGGUID As Boolean = False

            For Each col As DataColumn In Tabella.Columns
                If col.ColumnName = "gguid" And Mid(NomeTabella, 1, 3) <> "so_" And Mid(NomeTabella, 1, 3) <> "lo_" Then IndiceGGUID = True


                Select Case col.DataType.ToString
                    Case "System.String"
                        ' Strings become MEMO NOT NULL DEFAULT ''. The INSERT always writes a
                        ' quoted value for them.
                        STRCREA = STRCREA & "[" & col.ColumnName & "] MEMO NOT NULL DEFAULT '',"
                    Case "System.Double", "System.Single"
                        STRCREA = STRCREA & "[" & col.ColumnName & "] DOUBLE NOT NULL DEFAULT 0,"
                    Case "System.Int32"
                        STRCREA = STRCREA & "[" & col.ColumnName & "] INTEGER NOT NULL DEFAULT 0,"
                    Case "System.Boolean"
                        ' Booleans are stored as INTEGER, which matches the ToString values
                        ' written by CopiaDati.
                        STRCREA = STRCREA & "[" & col.ColumnName & "] INTEGER NOT NULL DEFAULT 0,"
                    Case "System.DateTime"
                        STRCREA = STRCREA & "[" & col.ColumnName & "] DATETIME,"
                    Case "System.Byte[]"
                        STRCREA = STRCREA & "[" & col.ColumnName & "] OLEOBJECT,"
                    Case Else
                        Errore.CodiceErrore = "ddd"
                        Errore.MessaggioErrore = "Data type not recognited (" & col.DataType.ToString & ")"
                        Return False
                End Select

            Next

            STRCREA = Mid(STRCREA, 1, Len(STRCREA) - 1) & ")"
            If NT.EseguiSQL(STRCREA, CNA) = False Then Return False

            'Se la tabella ha un gguid e non appartiene alle tabelle SPA o LOG creo un indice
            If IndiceGGUID Then
                If NT.EseguiSQL("CREATE INDEX newindex_" & NomeTabella & " ON " & NomeTabella & " (gguid)", CNA) = False Then Return False
                ' Every table outside so_/lo_ that has a gguid column must also have a gguidp
                ' column, or table creation fails here.
                If NT.EseguiSQL("CREATE INDEX newindex2_" & NomeTabella & " ON " & NomeTabella & " (gguidp)", CNA) = False Then Return False
            End If

        Catch ex As Exception
            Errore.CodiceErrore = "X"
            Errore.MessaggioErrore = ex.Message
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Returns the extra (status) tables that follow a table's rows, as configured in so_tables.
    ''' </summary>
    Private Function EstraiTabelleAggiuntive(NomeTabella As String) As List(Of String)
        Try
            Errore.reset()

            Dim TabellaInfo As DataTable = NT.Tabella("SELECT * FROM so_tables WHERE tablename='" & Replace(NomeTabella, "'", "''") & "'", CNN)

            If TabellaInfo.Rows.Count = 0 Then
                Return New List(Of String)
            End If


            ' Only the first matching so_tables row is read. Its "param" column holds JSON, and
            ' "additionals_tables" is an array of table names.
            Dim param As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(TabellaInfo.Rows(0)("param"))
            If param.ContainsKey("additionals_tables") Then

                Dim addtables As JArray = DirectCast(param("additionals_tables"), JArray)
                Dim outlist As New List(Of String)

                ' Each entry must be a scalar JSON value. An array or object element fails the
                ' cast and ends up in the catch.
                For Each addtable As JValue In addtables
                    outlist.Add(addtable.ToString)
                Next

                Return outlist



            Else
                Return New List(Of String)
            End If
        Catch ex As Exception
            Errore.CodiceErrore = "X"
            Errore.MessaggioErrore = ex.Message
            ' Nothing signals failure. An empty list means there are no extra tables, so callers
            ' must tell the two apart.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Estrai le sotto-tabelle se ci sono
    ''' </summary>
    ''' <param name="Nometabella"></param>
    ''' <returns></returns>
    Private Function EstraiSottoTabelle(Nometabella As String) As List(Of Object())
        ' Returns the child tables of a table, taken from its so_fields entries with fieldtype 20.
        Try
            Errore.reset()
            Dim listado As New List(Of Object())

            Dim TCAMPI As DataTable = NT.Tabella("SELECT * FROM so_fields WHERE tablename='" & Replace(Nometabella, "'", "''") & "' AND fieldtype=20", CNN)

            For Each riga As DataRow In TCAMPI.Rows
                ' A missing "ntab" key throws. The catch then returns Nothing and Procedi stops.
                Dim param As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(riga("param"))


                ' Each entry is {fieldname, ntab}. The parent table is expected to hold the child
                ' gguid in a column named "gguid_" plus fieldname.
                listado.Add(New Object() {riga("fieldname"), param("ntab").ToString})

            Next

            Return listado
        Catch ex As Exception
            Errore.CodiceErrore = "X"
            Errore.MessaggioErrore = ex.Message
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Runs in two passes. The first creates each exported table in the new database and collects
    ''' the gguids to copy. The second inserts them.
    ''' </summary>
    Private Sub Procedi()
        Try
            ' The cell still being edited (a tick, an export type) must be posted into the DataTable first.
            Gridview3.CloseEditor()

            Dim tstart As Double = 0
            Dim tend As Double = 30000502102423
            ' A cleared date editor makes this cast throw. The error is reported by the outer
            ' catch.
            Dim t_inizio As DateTime = BarEditItem1.EditValue
            Dim t_fine As DateTime = BarEditItem2.EditValue
            t_inizio = New DateTime(t_inizio.Year, t_inizio.Month, t_inizio.Day, 0, 0, 0)
            t_fine = New DateTime(t_fine.Year, t_fine.Month, t_fine.Day, 23, 59, 59)

            tstart = NT.TidToNum(t_inizio)
            tend = NT.TidToNum(t_fine)

            Dati = New Dictionary(Of String, List(Of String))

            Dim SaveDia As New SaveFileDialog
            Dim Percorso As CNT.DatPercorsoFile
            Percorso = NT.SmontaPercorso(PercorsoDatabase)
            SaveDia.Filter = "Database Access (*.mdb)|*.mdb"
            SaveDia.Title = "Select name of db"
            SaveDia.FileName = Percorso.NomeFile & "_extract.mdb"
            If SaveDia.ShowDialog() = Windows.Forms.DialogResult.OK And SaveDia.FileName <> "" Then
                Dim NomeNuovoDb As String = SaveDia.FileName
                If File.Exists(NomeNuovoDb) Then File.Delete(NomeNuovoDb)
                ' The new database starts as a copy of the DUMMY.mdb template. Any file with the
                ' chosen name is deleted first, because File.Copy without overwrite throws if the
                ' destination exists.
                File.Copy(PercorsoProgramma & "\data\DUMMY.mdb", NomeNuovoDb) 'Creo un nuovo database

                'Connessione al database da creare
                CNA = New OleDbConnection
                CNA.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & NomeNuovoDb & ";Persist Security Info=False;Jet OLEDB:Database Password=<db-password>"
                CNA.Open()

                Dim copia As Boolean = False
                Dim TabellaCopiata As Boolean = False

                Dim TView As DataTable = Gridcontrol3.DataSource

                Dim ListaTabelleConTipo As New Dictionary(Of String, String)
                Dim TabelleCreate As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
                Dim FiltroPerData As Boolean = False

                For Each ROW As DataRow In TView.Rows


                    If ROW("seleziona") = True Then
                        ' If a table name appears more than once, the first row's export type
                        ' wins.
                        If Not ListaTabelleConTipo.ContainsKey(ROW("nometabella")) Then
                            ListaTabelleConTipo.Add(ROW("nometabella"), ROW("tipo"))
                        End If

                    End If
                Next

                Dim TabelleDB As DataTable = CNN.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
                Dim I As Integer
                For I = 0 To TabelleDB.Rows.Count - 1
                    Dim tabella As String = TabelleDB.Rows(I)("TABLE_NAME").ToString


                    TabellaCopiata = False
                    FiltroPerData = False

                    ' so_/lo_ tables are copied whole no matter what is selected, and the prefix
                    ' test here ignores case. They never appear in the grid.
                    If Mid(tabella, 1, 3).ToLower = "so_" Or Mid(tabella, 1, 3).ToLower = "lo_" Then
                        'Mantieni sempre e comunque le tabelle SO_ e LO_ (tabelle variabili)
                        TabellaCopiata = True
                    ElseIf ListaTabelleConTipo.ContainsKey(tabella) Then

                        TabellaCopiata = True

                        ' Any export type other than "All" means the rows are filtered by date.
                        If ListaTabelleConTipo(tabella) <> "All" Then FiltroPerData = True

                    End If

                    If TabellaCopiata Then

                        Dim TSource As DataTable = NT.Tabella("SELECT * FROM " & tabella, CNN)

                        'Creo la tabella nel nuovo db
                        If Not CreaTabella(TSource, tabella) Then
                            VisualizzaErrore(Errore.MessaggioErrore)
                            Exit Sub
                        End If
                        TabelleCreate.Add(tabella)

                        'se esistono sotto-tabelle (madre/figlio) le estraggo
                        Dim subtables As List(Of Object()) = EstraiSottoTabelle(tabella)
                        If IsNothing(subtables) Then
                            VisualizzaErrore(Errore.MessaggioErrore)
                            Exit Sub
                        End If

                        'Se è una tabella indipendente verifico se sono presenti altre tabelle da trascinare (stati)
                        Dim addtables As List(Of String) = EstraiTabelleAggiuntive(tabella)

                        If IsNothing(addtables) Then
                            VisualizzaErrore(Errore.MessaggioErrore)
                            Exit Sub
                        End If

                        ' The key is added even when no row qualifies, so the table is still
                        ' visited by the copy loop.
                        If Not Dati.ContainsKey(tabella) Then
                            Dati.Add(tabella, New List(Of String))
                        End If

                        For Each riga As DataRow In TSource.Rows
                            copia = False
                            If FiltroPerData = False Then
                                copia = True
                            Else
                                ' In By Date mode, rows with a null tid are never copied.
                                If Not IsDBNull(riga("tid")) Then
                                    ' Both bounds are inclusive. They are built from whole days,
                                    ' 00:00:00 of the start date to 23:59:59 of the end date.
                                    If riga("tid") >= tstart And riga("tid") <= tend Then

                                        copia = True
                                    End If
                                End If
                            End If


                            If copia Then

                                'Verifica che il gguid non sia duplicato
                                If Not Dati(tabella).Contains(riga("gguid")) Then
                                    Dati(tabella).Add(riga("gguid"))
                                End If

                                'verifico le sotto-tabelle se esistono
                                For Each stable As Object() In subtables
                                    ' An empty gguid_<field> value means the parent row has no
                                    ' child. A non-empty value queues that child gguid for the
                                    ' table named by ntab.
                                    If riga("gguid_" & stable(0)) <> "" Then
                                        'Se ho la tabella figlio e il valore gguid è diverso da vuoto devo copiare anche la sottotabella
                                        If Not Dati.ContainsKey(stable(1)) Then Dati.Add(stable(1), New List(Of String))
                                        If Not Dati(stable(1)).Contains(riga("gguid_" & stable(0))) Then Dati(stable(1)).Add(riga("gguid_" & stable(0)))
                                    End If

                                Next

                                'verifico le tabelle aggiuntive se ci sono
                                For Each addtable As String In addtables
                                    ' Runs one query per copied parent row for each extra table.
                                    ' Status rows are linked to the parent through gguidp.
                                    Dim tsub As DataTable = NT.Tabella("SELECT gguid FROM " & addtable & " WHERE gguidp='" & Replace(riga("gguid").ToString, "'", "''") & "'", CNN)

                                    For Each driga As DataRow In tsub.Rows
                                        If Not Dati.ContainsKey(addtable) Then Dati.Add(addtable, New List(Of String))
                                        If Not Dati(addtable).Contains(driga("gguid")) Then Dati(addtable).Add(driga("gguid"))

                                    Next

                                Next

                            End If




                        Next


                    End If

                Next

                ' Copying is deferred until every table has been scanned. Child and status gguids
                ' found while scanning later tables can then be added to tables that were created
                ' earlier. Only tables listed as keys in Dati get any rows.
                Dim TabelleDaCopiare As New List(Of String)(Dati.Keys)

                'Copio le tabelle   (per evitare errori di dipendenze seguo l'ordine della chiavi del dictionary)

                For Each TabellaDaCopiare As String In TabelleDaCopiare
                    ' A child or additional table left unticked is created now: its rows are dragged along with their parents.
                    If Not TabelleCreate.Contains(TabellaDaCopiare) AndAlso Not CreaTabella(NT.Tabella("SELECT * FROM " & TabellaDaCopiare, CNN), TabellaDaCopiare) Then
                        VisualizzaErrore(Errore.MessaggioErrore)
                        Exit Sub
                    End If
                    If Not CopiaDati(TabellaDaCopiare, Dati(TabellaDaCopiare)) Then
                        VisualizzaErrore(Errore.MessaggioErrore)
                        Exit Sub
                    End If
                Next

                VisualizzaConferma("Extract db terminated")


            End If

        Catch ex As Exception
            VisualizzaErrore(ex.Message)
        Finally
            ' The new database is released whichever way the export ends.
            If Not IsNothing(CNA) Then CNA.Close()
        End Try

    End Sub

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

    ''' <summary>
    ''' The tick stops the timer, so each message returns to "Ready" after one 5000 ms interval.
    ''' Showing a new message restarts the countdown.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        VisualizzaNormale("Ready")
        Timer1.Stop()
    End Sub

    Private Sub BarButtonItem1_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem1.ItemClick
        Procedi()
    End Sub

    Private Sub GridView3_RowCellStyle(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowCellStyleEventArgs) Handles Gridview3.RowCellStyle
        ' Gives the auto-filter row its own background so it stands out from the data rows.
        If (Gridview3.IsFilterRow(e.RowHandle)) Then e.Appearance.BackColor = Color.MintCream

    End Sub
End Class
