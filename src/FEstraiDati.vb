' Runs a SQL query typed by the user against an OLE DB connection and shows the result in a grid.
' It refuses any text containing update, insert or delete. It can also export the shown rows as a
' password-protected zip package. EseguiSQL fills the shared tabella field and names it after the
' FROM clause. The export branch of the button handler then reads rows through the grid view and
' columns through tabella, so a query must succeed before export. Status messages go to Label1,
' and a timer sets it back to "Ready".
Imports DevExpress.XtraEditors.Controls
Imports Ionic.Zip
Imports Newtonsoft.Json
Imports System.Text.RegularExpressions

Friend Class FEstraiDati
    ''' <summary>
    ''' Passed to NT.SmontaPercorso, whose NomeFile forms the suggested package name
    ''' extract_&lt;NomeFile&gt;.nios4.
    ''' </summary>
    Public PercorsoDatabase As String = ""
    ''' <summary>
    ''' Written unchanged into the package as data.SEED.
    ''' </summary>
    Public Seme As String = ""
    ''' <summary>
    ''' Set by EseguiSQL and read by the export for its column list and TableName; it is Nothing
    ''' after a query without FROM.
    ''' </summary>
    Dim tabella As DataTable = Nothing

    ''' <summary>
    ''' Must be assigned and open before EsisteTabella or a query runs; the form never opens or
    ''' closes it itself.
    ''' </summary>
    Public CNN As OleDb.OleDbConnection = Nothing

    ''' <summary>
    ''' Only schema rows of type TABLE are listed, so views never match, and names are compared
    ''' case-insensitively, e.g. "clienti" matches CLIENTI.
    ''' </summary>
    Public Function EsisteTabella(ByVal NomeTabella As String) As Boolean
        Dim DR As DataTable = CNN.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
        For I = 0 To DR.Rows.Count - 1
            If UCase(DR.Rows(I)("TABLE_NAME").ToString) = UCase(NomeTabella) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' The three Visualizza methods differ only in background colour, and each starts Timer1 so the
    ''' message stays until the next tick.
    ''' </summary>
    Public Sub VisualizzaNormale(ByVal Messaggio As String)
        Label1.BackColor = Color.DimGray
        Label1.Text = Messaggio
        Timer1.Start()
    End Sub

    Public Sub VisualizzaConferma(ByVal Messaggio As String)
        Label1.BackColor = Color.ForestGreen
        Label1.Text = Messaggio
        Timer1.Start()
    End Sub

    Public Sub VisualizzaErrore(ByVal Messaggio As String)
        Label1.BackColor = Color.IndianRed
        Label1.Text = Messaggio
        Timer1.Start()
    End Sub

    ''' <summary>
    ''' Stopping on the first tick makes the reset one-shot, turning the label back to grey "Ready"
    ''' once per message.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        VisualizzaNormale("Ready")
        Timer1.Stop()
    End Sub

    Private Sub GridView3_RowCellStyle(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowCellStyleEventArgs) Handles Gridview3.RowCellStyle

        ' Only the auto filter row gets the MintCream background; data rows keep the grid's
        ' default look.
        If Not Gridview3.IsFilterRow(e.RowHandle) Then Exit Sub
        e.Appearance.BackColor = Color.MintCream

    End Sub

    Private Sub ButtonEdit1_KeyDown(sender As Object, e As KeyEventArgs) Handles ButtonEdit1.KeyDown
        ' Enter in the SQL box runs the query the same way the button with Tag 0 does.
        If e.KeyCode = Keys.Enter Then EseguiSQL()
    End Sub

    Private Sub EseguiSQL()
        Try

            ' An empty box does nothing and leaves the previous grid and tabella in place.
            If ButtonEdit1.Text = "" Then Exit Sub
            ' The check is a case-insensitive substring search over the whole text, so a SELECT
            ' that merely contains one of these words, such as a column named deleted, is rejected
            ' too.
            If InStr(LCase(ButtonEdit1.Text), "update") > 0 Or InStr(LCase(ButtonEdit1.Text), "insert") > 0 Or InStr(LCase(ButtonEdit1.Text), "delete") > 0 Then
                VisualizzaErrore("NO SQL UPDATE/INSERT/DELETE!") : Exit Sub
            End If

            'visualizzo la tabella
            Gridview3.Columns.Clear()

            ' A Nothing result shows Errore.MessaggioErrore, with the grid columns already cleared
            ' above.
            tabella = NT.Tabella(ButtonEdit1.Text, CNN)
            If IsNothing(tabella) Then VisualizzaErrore(Errore.MessaggioErrore) : Exit Sub
            ' The queried table is the one named after FROM. A query without one counts as failed,
            ' and the table is cleared so export finds nothing.
            tabella.TableName = Regex.Match(ButtonEdit1.Text, "\bfrom\s+\[?([^\s\]]+)", RegexOptions.IgnoreCase).Groups(1).Value
            ' For example "SELECT * FROM [Clienti] WHERE x=1" gives TableName Clienti, while
            ' "SELECT 1" gives an empty name and stops here.
            If tabella.TableName = "" Then tabella = Nothing : VisualizzaErrore("Sql invalid") : Exit Sub

            Gridcontrol3.DataSource = tabella
        Catch ex As Exception
            VisualizzaErrore(ex.Message)
        End Try
    End Sub

    Private Sub ButtonEdit1_ButtonPressed(sender As Object, e As ButtonPressedEventArgs) Handles ButtonEdit1.ButtonPressed

        ' Tag 0 is the run button and Tag 1 the export button; a button with any other Tag does
        ' nothing.
        If e.Button.Tag = 0 Then EseguiSQL()

        If e.Button.Tag = 1 Then

            ' RowCount counts the rows visible in the view, so an active filter leaves hidden rows
            ' out of both this check and the export.
            If Gridview3.RowCount = 0 Then VisualizzaErrore("There are no records to export") : Exit Sub
            Try

                Dim SD As New SaveFileDialog
                Dim INFO As CNT.DatPercorsoFile = NT.SmontaPercorso(PercorsoDatabase)
                SD.Filter = "Package Nios4 (*.nios4)|*.nios4"
                SD.Title = "Select package name"
                SD.FileName = "extract_" & INFO.NomeFile & ".nios4"
                ' Cancelling the dialog skips the whole export without any message.
                If SD.ShowDialog = DialogResult.OK And SD.FileName <> "" Then
                    '------------------------------------------------
                    'svuoto la cartella temporanea
                    '------------------------------------------------
                    NT.SvuotaTEMP()

                    '------------------------------------------------
                    'file finale
                    '------------------------------------------------

                    Dim JSONSALVA_DICTIONARY As New Dictionary(Of String, Object)
                    ' The JSON has two keys: data, holding SEED and TEMPLATE 0, and sync_box, the
                    ' list to which each exported row appends one insert operation.
                    Dim JSONSALVA_DATA As New Newtonsoft.Json.Linq.JObject
                    Dim JSONSALVA_DATA_SYNCBOX As New List(Of Object)

                    JSONSALVA_DATA.Add("SEED", Seme)
                    JSONSALVA_DATA.Add("TEMPLATE", 0)
                    JSONSALVA_DICTIONARY.Add("data", JSONSALVA_DATA)
                    JSONSALVA_DICTIONARY.Add("sync_box", JSONSALVA_DATA_SYNCBOX)

                    ' Runs over visible row indexes up to and including RowCount; any index with
                    ' no DataRow behind it is skipped by the next check.
                    For riga As Integer = 0 To Gridview3.RowCount

                        Dim DataRO As DataRow = Gridview3.GetDataRow(riga)
                        If IsNothing(DataRO) Then Continue For

                        Dim Operazione As New Dictionary(Of String, Object)

                        ' These five fields are read by fixed name, so the query must return
                        ' gguid, tid, arc, ut and uta, or the row throws and the export ends in
                        ' the Catch.
                        Operazione.Add("gguid", DataRO.Item("gguid"))
                        Operazione.Add("tid", DataRO.Item("tid"))
                        Operazione.Add("arc", DataRO.Item("arc"))
                        Operazione.Add("ut", DataRO.Item("ut"))
                        Operazione.Add("uta", DataRO.Item("uta"))
                        Operazione.Add("client", 0)
                        Operazione.Add("tablename", tabella.TableName)
                        Operazione.Add("command", "insert")

                        '-------------------------------------------------------------------
                        'imposto i parametri
                        '-------------------------------------------------------------------
                        Dim DIZIO As New Dictionary(Of String, Object)

                        ' Each column of tabella goes into cvalues according to its .NET type;
                        ' types with no Case here, such as Decimal or Int64, are left out. For
                        ' example, a Boolean True becomes 1.
                        For Each DC As DataColumn In tabella.Columns
                            Select Case DC.DataType.ToString

                                Case "System.String"
                                    DIZIO.Add(DC.ColumnName, NT.CheckStringDBNull(DataRO.Item(DC.ColumnName)))

                                Case "System.Double", "System.Single"
                                    DIZIO.Add(DC.ColumnName, NT.CheckValueDBNull(DataRO.Item(DC.ColumnName)))

                                Case "System.Int32"
                                    DIZIO.Add(DC.ColumnName, NT.CheckValueDBNull(DataRO.Item(DC.ColumnName)))

                                Case "System.Boolean"
                                    If DataRO.Item(DC.ColumnName) = True Then DIZIO.Add(DC.ColumnName, 1) Else DIZIO.Add(DC.ColumnName, 0)

                                Case "System.DateTime"
                                    ' Null dates are written as 0 rather than omitted; other dates
                                    ' are converted by NT.TidToNum.
                                    If IsDBNull(DataRO.Item(DC.ColumnName)) Then
                                        DIZIO.Add(DC.ColumnName, 0)
                                    Else
                                        DIZIO.Add(DC.ColumnName, NT.TidToNum(DataRO.Item(DC.ColumnName)))
                                    End If

                            End Select
                        Next

                        'parametro cvalues
                        Operazione.Add("cvalues", JsonConvert.SerializeObject(DIZIO))


                        '-------------------------------------------------------------------
                        'inserisco l'operazione nella lista
                        '-------------------------------------------------------------------
                        JSONSALVA_DICTIONARY("sync_box").add(Operazione)

                    Next


                    'trasformo in testo
                    Dim RitornoTesto As String = JsonConvert.SerializeObject(JSONSALVA_DICTIONARY)

                    'creo il file temporaneo
                    System.IO.File.WriteAllText(PercorsoTemp & "estrazione.txt", RitornoTesto)

                    '-------------------------------------------------------------------
                    'comprimo
                    '-------------------------------------------------------------------
                    Using Zippiamo As ZipFile = New ZipFile

                        'COMPRIMO IL FILE
                        Zippiamo.AddFile(PercorsoTemp & "estrazione.txt", "")

                        'PASSWORD DEL FILE
                        Zippiamo.Password = "<ZIP_PASSWORD>"

                        ' The zip holds estrazione.txt at its root and is written to the path
                        ' chosen in the dialog.
                        Zippiamo.Save(SD.FileName)
                    End Using

                    ' Reached only after Save returns; an exception from the dialog, the row loop,
                    ' the file write or Save shows its message instead.
                    VisualizzaConferma("Package created")
                End If
            Catch ex As Exception
                VisualizzaErrore(ex.Message)
            End Try
        End If
    End Sub

End Class
