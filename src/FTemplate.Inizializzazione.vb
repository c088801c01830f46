' Builds the template editor form's starting state and the handlers that keep it consistent. The
' constructor seeds the permission table, binds empty typed DataTables to eight grids, and stacks
' five CBloccoEditor bands (TTipoBlocco InizioReport, InizioPagina, Dettagli, FinePagina,
' FineReport) inside Contenitore. Blocchi holds the band order that FineRidimensiona and every
' band's CRidimensionaBlocco share, and FineRidimensiona runs again each time a resizer raises
' FineRidimensionamento. The RisolviPermesso overloads convert between a summed flag number and a
' comma-separated list of labels, so Permessi must be filled before they are called. Assigning
' Template passes the dictionary to MMain.CaricaPacchetto, and assigning PercorsoPacchetto
' retitles the form.
Imports TXTextControl
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars
Imports DevExpress.XtraTab
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports SyncNios4V2
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base

Partial Friend Class FTemplate
    Inherits DevExpress.XtraEditors.XtraForm

    Public IndiceAttuale As Integer = 0
    ''' <summary>
    ''' Declared WithEvents so other parts of the class can attach handlers to it with Handles
    ''' clauses.
    ''' </summary>
    Public WithEvents RC As New FastColoredTextBoxNS.FastColoredTextBox

    Public TabelleFatte As New List(Of String)
    Public CampiFatti As New List(Of String)
    Public GGUIDFatti As New List(Of String)
    Public EtichetteCampiFatti As New List(Of String)
    Public EtichetteColonneFatte As New List(Of String)
    Public PannelliFatti As New List(Of String)

    Public righetabelle As New Dictionary(Of String, Object)
    Public righecampi As New Dictionary(Of String, Object)
    Public righesyncbox As New Dictionary(Of String, String)

    Public ElencoFile As New List(Of Object)
    ''' <summary>
    ''' Maps each permission flag to its display label. The constructor seeds the keys 0, 1, 2 and
    ''' 4, so every nonzero key is a single bit and any sum of distinct keys can be split back into
    ''' its labels.
    ''' </summary>
    Public Permessi As New Dictionary(Of Double, String)

    Private _PercorsoPacchetto As String = ""
    ''' <summary>
    ''' Setting this also retitles the form, so reading it back returns exactly the path that was
    ''' assigned while the caption shows only part of it.
    ''' </summary>
    Public Property PercorsoPacchetto As String
        Get
            Return _PercorsoPacchetto
        End Get
        Set(value As String)
            _PercorsoPacchetto = value
            ' The caption takes only the NomeFile part of what NT.SmontaPercorso returns, not the
            ' full path.
            Dim pdx = NT.SmontaPercorso(_PercorsoPacchetto)
            Me.Text = pdx.NomeFile
        End Set
    End Property

    ''' <summary>
    ''' Restacks the bands in Blocchi order with no gaps, starting at top 0. Example: visible
    ''' heights 200, 20 and 200 become tops 0, 200 and 230, because the 20 is raised to 30, so
    ''' ultimo ends at 430 and Contenitore becomes 1430 high.
    ''' </summary>
    Public Sub FineRidimensiona()

        ' If one band's property assignment fails, layout goes on to the next statement instead of
        ' stopping halfway through the stack.
        On Error Resume Next

        Dim ultimo = 0
        For Each bx In Blocchi
            ' Visibile is the band's own flag and Visible is the WinForms flag. Hidden bands take
            ' up no space because ultimo does not move for them.
            If bx.Visibile Then
                bx.Visible = True
                bx.Top = ultimo
                If bx.Height < 30 Then
                    bx.Height = 30
                End If
                ultimo = bx.Top + bx.Height
            Else
                bx.Visible = False
            End If
        Next

        ' The extra 1000 leaves empty scroll room below the last band.
        Contenitore.Height = ultimo + 1000

        ' TestoTemplate is shrunk to 1×1 and placed right under the stacked area, so it stays
        ' inside Contenitore without covering any band.
        TestoTemplate.Left = 0
        TestoTemplate.Top = Contenitore.Height
        TestoTemplate.Width = 1
        TestoTemplate.Height = 1
    End Sub

    ''' <summary>
    ''' Converts a comma-separated list of labels into the sum of their flag keys. Example:
    ''' "(admin), (guest)" gives 1 + 4 = 5. An empty string returns 0, and labels not found in
    ''' Permessi add nothing.
    ''' </summary>
    Public Function RisolviPermesso(Valore As String) As Double

        If Valore = "" Then
            Return 0
        End If

        Dim res As Double = 0
        Dim divisi = Split(Valore, ",")
        ' Each piece is trimmed before it is compared, so spaces after commas do not matter. A
        ' label listed twice is added twice.
        For i = 0 To UBound(divisi)
            ' Keys are copied into a list before the loop, so the dictionary's key collection is
            ' never enumerated while it is being indexed.
            For Each pdx In New List(Of Double)(Permessi.Keys)
                If Permessi(pdx) = Trim(divisi(i)) Then
                    res += pdx
                End If
            Next
        Next

        Return res

    End Function

    ''' <summary>
    ''' Reverse of the string overload: it lists the label of every key whose bit is set in Valore,
    ''' in the order the keys are enumerated. Example: 5 gives "(admin),(guest)", because 5 And 1
    ''' and 5 And 4 are nonzero and 5 And 2 is zero.
    ''' </summary>
    Public Function RisolviPermesso(ByVal Valore As Double) As String

        Dim res As String = ""
        Dim letti As New List(Of String)

        For Each pdx As Double In New List(Of Double)(Permessi.Keys)
            ' The zero key matches no bit, so this branch is needed for 0 to produce "(nothing)"
            ' instead of an empty string.
            If Valore = 0 And pdx = 0 And letti.Contains(Permessi(pdx)) = False Then
                res &= Permessi(pdx) & ","
                letti.Add(Permessi(pdx))
            End If
            ' With Double operands, And works on integer values, and the Boolean from Not counts
            ' as -1 or 0. The whole expression is therefore nonzero only when Valore and pdx share
            ' a bit and the label has not already been added.
            If Permessi(pdx) <> "" AndAlso (Valore And pdx And Not letti.Contains(Permessi(pdx))) Then
                res &= Permessi(pdx) & ","
                letti.Add(Permessi(pdx))
            End If

        Next

        ' Removes the trailing comma left by the loop. An empty result stays empty.
        If Len(res) > 0 Then
            res = Mid(res, 1, Len(res) - 1)
        End If

        Return res


    End Function

    ''' <summary>
    ''' The package holds permission values as JSON numbers.
    ''' </summary>
    Public Function RisolviPermesso(ByVal Valore As Newtonsoft.Json.Linq.JToken) As String
        Return RisolviPermesso(CDbl(Valore))
    End Function

    ''' <summary>
    ''' Refills the checked combo from Permessi. Clearing first means that calling it again after
    ''' Permessi changes does not duplicate items.
    ''' </summary>
    Public Sub CaricaPermessi()
        RepositoryItemCheckedComboBoxEdit1.Items.Clear()

        For Each pdx As Double In New List(Of Double)(Permessi.Keys)
            RepositoryItemCheckedComboBoxEdit1.Items.Add(Permessi(pdx))
        Next
    End Sub

    ''' <summary>
    ''' Order matters here: Permessi is seeded before CaricaPermessi reads it, the grids are bound
    ''' before CaricaLingua(Me) runs, and all bands are created before the shared list and the
    ''' resize handler are given to them.
    ''' </summary>
    Public Sub New()

        InitializeComponent()

        ' Powers of two keep every sum unambiguous. For example, 3 can only mean admin plus
        ' default user.
        Permessi.Add(0, "(nothing)")
        Permessi.Add(1, "(admin)")
        Permessi.Add(2, "(default user)")
        Permessi.Add(4, "(guest)")

        CaricaPermessi()

        ' Translations grid source. The Int32 column "nn" is set to 1 by
        ' GridView1_CellValueChanged whenever a row is edited.
        Dim dttraduzioni As New Data.DataTable
        Dim dc As Data.DataColumn = New Data.DataColumn

        dc.ColumnName = "tipooggetto"
        dc.DataType = System.Type.GetType("System.String")
        dttraduzioni.Columns.Add(dc)

        dc = New Data.DataColumn
        dc.ColumnName = "termine"
        dc.DataType = System.Type.GetType("System.String")
        dttraduzioni.Columns.Add(dc)

        dc = New Data.DataColumn
        dc.ColumnName = "valore"
        dc.DataType = System.Type.GetType("System.String")
        dttraduzioni.Columns.Add(dc)

        dc = New Data.DataColumn
        dc.ColumnName = "traduzione"
        dc.DataType = System.Type.GetType("System.String")
        dttraduzioni.Columns.Add(dc)

        dc = New Data.DataColumn
        dc.ColumnName = "tabella"
        dc.DataType = System.Type.GetType("System.String")
        dttraduzioni.Columns.Add(dc)

        dc = New Data.DataColumn
        dc.ColumnName = "tipo"
        dc.DataType = System.Type.GetType("System.Int32")
        dttraduzioni.Columns.Add(dc)

        dc = New Data.DataColumn
        dc.ColumnName = "gguid"
        dc.DataType = System.Type.GetType("System.String")
        dttraduzioni.Columns.Add(dc)

        dc = New Data.DataColumn
        dc.ColumnName = "nn"
        dc.DataType = System.Type.GetType("System.Int32")
        dttraduzioni.Columns.Add(dc)

        GridControl1.DataSource = dttraduzioni


        ' Backing table for GridControl6, with a Boolean "nonpresente" column and table/field name
        ' columns.
        Dim dtvisualizzacampi As New Data.DataTable

        dc = New Data.DataColumn
        dc.ColumnName = "nonpresente"
        dc.DataType = System.Type.GetType("System.Boolean")
        dtvisualizzacampi.Columns.Add(dc)

        dc = New Data.DataColumn
        dc.ColumnName = "tabella"
        dc.DataType = System.Type.GetType("System.String")
        dtvisualizzacampi.Columns.Add(dc)

        dc = New Data.DataColumn
        dc.ColumnName = "campo"
        dc.DataType = System.Type.GetType("System.String")
        dtvisualizzacampi.Columns.Add(dc)


        GridControl6.DataSource = dtvisualizzacampi

        ' Fixed choices for the combo editor used in the grid, added once per form instance.
        RepositoryItemComboBox2.Items.Add("Aggiungi a tabella_aggiuntiva")
        RepositoryItemComboBox2.Items.Add("Aggiungi a tabelle duplicabili")

        ' Backing table for GridControl2: an action, two parameters and a description.
        Dim dtscript As New Data.DataTable

        dc = New Data.DataColumn
        dc.ColumnName = "azione"
        dc.DataType = System.Type.GetType("System.String")
        dtscript.Columns.Add(dc)

        dc = New Data.DataColumn
        dc.ColumnName = "parametro1"
        dc.DataType = System.Type.GetType("System.String")
        dtscript.Columns.Add(dc)

        dc = New Data.DataColumn
        dc.ColumnName = "parametro2"
        dc.DataType = System.Type.GetType("System.String")
        dtscript.Columns.Add(dc)


        dc = New Data.DataColumn
        dc.ColumnName = "descrizione"
        dc.DataType = System.Type.GetType("System.String")
        dtscript.Columns.Add(dc)


        GridControl2.DataSource = dtscript


        ' Backing table for GridControl3. It has the same "elimina", "compa", "ccompa", "corpo"
        ' and "scompa" columns as the next two tables, which differ in their identifying columns.
        Dim dtaggiungicampo As New Data.DataTable

        dc = New Data.DataColumn
        dc.ColumnName = "elimina"
        dc.DataType = System.Type.GetType("System.Boolean")
        dtaggiungicampo.Columns.Add(dc)

        dc = New Data.DataColumn
        dc.ColumnName = "tabella"
        dc.DataType = System.Type.GetType("System.String")
        dtaggiungicampo.Columns.Add(dc)

        dc = New Data.DataColumn
        dc.ColumnName = "gguid"
        dc.DataType = System.Type.GetType("System.String")
        dtaggiungicampo.Columns.Add(dc)

        dc = New Data.DataColumn
        dc.ColumnName = "compa"
        dc.DataType = System.Type.GetType("System.String")
        dtaggiungicampo.Columns.Add(dc)


        dc = New Data.DataColumn
        dc.ColumnName = "ccompa"
        dc.DataType = System.Type.GetType("System.Int32")
        dtaggiungicampo.Columns.Add(dc)


        dc = New Data.DataColumn
        dc.ColumnName = "corpo"
        dc.DataType = System.Type.GetType("System.String")
        dtaggiungicampo.Columns.Add(dc)


        dc = New Data.DataColumn
        dc.ColumnName = "scompa"
        dc.DataType = System.Type.GetType("System.String")
        dtaggiungicampo.Columns.Add(dc)

        GridControl3.DataSource = dtaggiungicampo

        Dim dtstampacampo As New Data.DataTable

        dc = New Data.DataColumn
        dc.ColumnName = "elimina"
        dc.DataType = System.Type.GetType("System.Boolean")
        dtstampacampo.Columns.Add(dc)

        dc = New Data.DataColumn
        dc.ColumnName = "tabella"
        dc.DataType = System.Type.GetType("System.String")
        dtstampacampo.Columns.Add(dc)

        dc = New Data.DataColumn
        dc.ColumnName = "campo"
        dc.DataType = System.Type.GetType("System.String")
        dtstampacampo.Columns.Add(dc)

        dc = New Data.DataColumn
        dc.ColumnName = "compa"
        dc.DataType = System.Type.GetType("System.String")
        dtstampacampo.Columns.Add(dc)


        dc = New Data.DataColumn
        dc.ColumnName = "corpo"
        dc.DataType = System.Type.GetType("System.String")
        dtstampacampo.Columns.Add(dc)

        dc = New Data.DataColumn
        dc.ColumnName = "gguid"
        dc.DataType = System.Type.GetType("System.String")
        dtstampacampo.Columns.Add(dc)

        dc = New Data.DataColumn
        dc.ColumnName = "ccompa"
        dc.DataType = System.Type.GetType("System.Int32")
        dtstampacampo.Columns.Add(dc)


        dc = New Data.DataColumn
        dc.ColumnName = "scompa"
        dc.DataType = System.Type.GetType("System.String")
        dtstampacampo.Columns.Add(dc)


        GridControl4.DataSource = dtstampacampo


        ' This table is the only one of the three that adds "valori" and "comando" columns.
        Dim dtaggiornacampi As New Data.DataTable

        dc = New Data.DataColumn
        dc.ColumnName = "elimina"
        dc.DataType = System.Type.GetType("System.Boolean")
        dtaggiornacampi.Columns.Add(dc)

        dc = New Data.DataColumn
        dc.ColumnName = "tabella"
        dc.DataType = System.Type.GetType("System.String")
        dtaggiornacampi.Columns.Add(dc)

        dc = New Data.DataColumn
        dc.ColumnName = "gguid"
        dc.DataType = System.Type.GetType("System.String")
        dtaggiornacampi.Columns.Add(dc)

        dc = New Data.DataColumn
        dc.ColumnName = "valori"
        dc.DataType = System.Type.GetType("System.String")
        dtaggiornacampi.Columns.Add(dc)

        dc = New Data.DataColumn
        dc.ColumnName = "compa"
        dc.DataType = System.Type.GetType("System.String")
        dtaggiornacampi.Columns.Add(dc)

        dc = New Data.DataColumn
        dc.ColumnName = "corpo"
        dc.DataType = System.Type.GetType("System.String")
        dtaggiornacampi.Columns.Add(dc)

        dc = New Data.DataColumn
        dc.ColumnName = "ccompa"
        dc.DataType = System.Type.GetType("System.Int32")
        dtaggiornacampi.Columns.Add(dc)


        dc = New Data.DataColumn
        dc.ColumnName = "scompa"
        dc.DataType = System.Type.GetType("System.String")
        dtaggiornacampi.Columns.Add(dc)


        dc = New Data.DataColumn
        dc.ColumnName = "comando"
        dc.DataType = System.Type.GetType("System.String")
        dtaggiornacampi.Columns.Add(dc)


        GridControl5.DataSource = dtaggiornacampi


        ' Permissions grid source. "valore" is a String, so it holds label text rather than the
        ' numeric flag.
        Dim dtpermessi As New Data.DataTable

        dc = New Data.DataColumn
        dc.ColumnName = "tipooggetto"
        dc.DataType = System.Type.GetType("System.String")
        dtpermessi.Columns.Add(dc)


        dc = New Data.DataColumn
        dc.ColumnName = "nome"
        dc.DataType = System.Type.GetType("System.String")
        dtpermessi.Columns.Add(dc)


        dc = New Data.DataColumn
        dc.ColumnName = "tipopermesso"
        dc.DataType = System.Type.GetType("System.String")
        dtpermessi.Columns.Add(dc)


        dc = New Data.DataColumn
        dc.ColumnName = "valore"
        dc.DataType = System.Type.GetType("System.String")
        dtpermessi.Columns.Add(dc)


        dc = New Data.DataColumn
        dc.ColumnName = "tipo"
        dc.DataType = System.Type.GetType("System.Int32")
        dtpermessi.Columns.Add(dc)

        GridControl7.DataSource = dtpermessi


        ' The "image" column is typed Object, so it accepts any value the file-tree grid shows.
        Dim dtfilesalbero As New Data.DataTable

        dc = New Data.DataColumn
        dc.ColumnName = "gguidrecord"
        dc.DataType = System.Type.GetType("System.String")
        dtfilesalbero.Columns.Add(dc)


        dc = New Data.DataColumn
        dc.ColumnName = "gguidrif"
        dc.DataType = System.Type.GetType("System.String")
        dtfilesalbero.Columns.Add(dc)


        dc = New Data.DataColumn
        dc.ColumnName = "tablename"
        dc.DataType = System.Type.GetType("System.String")
        dtfilesalbero.Columns.Add(dc)

        dc = New Data.DataColumn
        dc.ColumnName = "fieldname"
        dc.DataType = System.Type.GetType("System.String")
        dtfilesalbero.Columns.Add(dc)

        dc = New Data.DataColumn
        dc.ColumnName = "filename"
        dc.DataType = System.Type.GetType("System.String")
        dtfilesalbero.Columns.Add(dc)

        dc = New Data.DataColumn
        dc.ColumnName = "image"
        dc.DataType = System.Type.GetType("System.Object")
        dtfilesalbero.Columns.Add(dc)


        GridControl8.DataSource = dtfilesalbero


        CaricaLingua(Me)

        ' Starts from an empty list so the indexes 0 to 4 match the five bands created below.
        Blocchi.Clear()

        Dim b As CBloccoEditor

        ' Each band gets its own CRidimensionaBlocco, its type and a translated name, and is
        ' anchored left, right and top so it widens with Contenitore.
        b = New CBloccoEditor
        b.Visibile = True
        b.Ridimensiona = New CRidimensionaBlocco(b)
        b.TipoBlocco = CBloccoEditor.TTipoBlocco.InizioReport
        b.NomeBlocco = NT.TR("STARTPRINTREPORT")

        Contenitore.Controls.Add(b)

        b.Top = 0
        b.Left = 0
        b.Width = Contenitore.Width
        b.Height = 200
        b.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Blocchi.Add(b)

        b = New CBloccoEditor
        b.Visibile = True
        b.Ridimensiona = New CRidimensionaBlocco(b)
        b.TipoBlocco = CBloccoEditor.TTipoBlocco.InizioPagina
        b.NomeBlocco = NT.TR("STARTPRINTPAGE")

        Contenitore.Controls.Add(b)

        ' Each band is placed right under the previous one, giving tops 0, 200, 400, 600 and 800
        ' before the restack.
        b.Top = Blocchi(Blocchi.Count - 1).Top + Blocchi(Blocchi.Count - 1).Height
        b.Left = 0
        b.Width = Contenitore.Width
        b.Height = 200
        b.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Blocchi.Add(b)

        b = New CBloccoEditor
        b.Visibile = True
        b.Ridimensiona = New CRidimensionaBlocco(b)
        b.TipoBlocco = CBloccoEditor.TTipoBlocco.Dettagli
        b.NomeBlocco = NT.TR("DETAILPRINT")

        Contenitore.Controls.Add(b)

        b.Top = Blocchi(Blocchi.Count - 1).Top + Blocchi(Blocchi.Count - 1).Height
        b.Left = 0
        b.Width = Contenitore.Width
        b.Height = 200
        b.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Blocchi.Add(b)

        b = New CBloccoEditor
        b.Visibile = True
        b.Ridimensiona = New CRidimensionaBlocco(b)
        b.TipoBlocco = CBloccoEditor.TTipoBlocco.FinePagina
        b.NomeBlocco = NT.TR("ENDPRINTPAGE")

        Contenitore.Controls.Add(b)

        b.Top = Blocchi(Blocchi.Count - 1).Top + Blocchi(Blocchi.Count - 1).Height
        b.Left = 0
        b.Width = Contenitore.Width
        b.Height = 200
        b.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Blocchi.Add(b)

        b = New CBloccoEditor
        b.Visibile = True
        b.Ridimensiona = New CRidimensionaBlocco(b)
        b.TipoBlocco = CBloccoEditor.TTipoBlocco.FineReport
        b.NomeBlocco = NT.TR("ENDPRINTREPORT")

        Contenitore.Controls.Add(b)

        b.Top = Blocchi(Blocchi.Count - 1).Top + Blocchi(Blocchi.Count - 1).Height
        b.Left = 0
        b.Width = Contenitore.Width
        b.Height = 200
        b.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Blocchi.Add(b)

        ' With five visible bands of 200, ultimo becomes 1000 and Contenitore becomes 2000 high.
        FineRidimensiona()

        Blocchi(0).Testo.Focus()

        For Each b In Blocchi


            ' Every resizer gets the same list instance, so they all see one shared band order.
            b.Ridimensiona.Blocchi = Blocchi
            ' After any band finishes resizing, the whole stack is laid out again through
            ' FineRidimensiona.
            AddHandler b.Ridimensiona.FineRidimensionamento, AddressOf FineRidimensiona

            b.ContenitorePadre = Me
            ' Each band's text control is set to an A4 page of 210 × 297 mm with 10 mm margins on
            ' every side.
            b.Testo.PageUnit = MeasuringUnit.Millimeter
            b.Testo.PageSize.Height = 297
            b.Testo.PageSize.Width = 210
            b.Testo.PageMargins.Top = 10
            b.Testo.PageMargins.Bottom = 10
            b.Testo.PageMargins.Left = 10
            b.Testo.PageMargins.Right = 10

            b.Testo.Enabled = False

        Next

        ' Users who are not SuperUtente lose two tab pages and two bar items. Superusers get one
        ' extra button for each SuperSemi entry.
        If Not SuperUtente Then
            XtraTabPage2.PageVisible = False
            XtraTabPage3.PageVisible = False
            BarButtonItem24.Visibility = BarItemVisibility.Never
            BarSubItem1.Visibility = BarItemVisibility.Never

        Else
            For Each st In SuperSemi
                Dim f As BarItem
                ' Element 1 of each entry becomes the button caption. All the buttons share the
                ' PremoBottonePOP handler.
                f = BarManager1.Items.CreateButton(st(1))
                AddHandler f.ItemClick, AddressOf PremoBottonePOP
                BarSubItem1.AddItem(f)
            Next
        End If

        ' This bar item is hidden whatever the user's level.
        BarButtonItem25.Visibility = BarItemVisibility.Never


    End Sub
    ''' <summary>
    ''' The only thing a popup button does here is copy its caption into Label1.
    ''' </summary>
    Public Sub PremoBottonePOP(sender As Object, e As ItemClickEventArgs)
        Label1.Text = e.Item.Caption
    End Sub

    Public Property Template As Dictionary(Of String, Object)
        Get
            Return _Template
        End Get
        Set(value As Dictionary(Of String, Object))
            ' The value is stored before the package is loaded, so it stays assigned even when
            ' CaricaPacchetto fails.
            _Template = value
            ' A Nothing return from CaricaPacchetto means failure, and the message is then read
            ' from MMain.Errore.
            If IsNothing(MMain.CaricaPacchetto(Me, _Template)) Then
                MMain.FM.VisualizzaErrore(MMain.Errore.MessaggioErrore)
            End If
        End Set
    End Property


    Dim paginedati As New Dictionary(Of String, XtraTabPage)

    ''' <summary>
    ''' The band order here is the vertical order, because FineRidimensiona stacks bands by their
    ''' position in this list.
    ''' </summary>
    Public Blocchi As New List(Of CBloccoEditor)

    ''' <summary>
    ''' Tints only the auto-filter row so it looks different from the data rows.
    ''' </summary>
    Private Sub GridView7_RowCellStyle(sender As Object, e As RowCellStyleEventArgs) Handles GridView7.RowCellStyle
        If GridView7.IsFilterRow(e.RowHandle) Then
            e.Appearance.BackColor = Color.MintCream
        End If
    End Sub

    Private Sub GridView8_RowCellStyle(sender As Object, e As RowCellStyleEventArgs) Handles GridView8.RowCellStyle
        If GridView8.IsFilterRow(e.RowHandle) Then
            e.Appearance.BackColor = Color.MintCream
        End If
    End Sub


    ''' <summary>
    ''' Rows whose translation is not empty turn MistyRose, which leaves rows still to be translated
    ''' in the default color.
    ''' </summary>
    Private Sub GridView1_RowCellStyle(sender As Object, e As RowCellStyleEventArgs) Handles GridView1.RowCellStyle
        If GridView1.IsFilterRow(e.RowHandle) Then
            e.Appearance.BackColor = Color.MintCream
        Else
            Dim dr = GridView1.GetDataRow(e.RowHandle)
            If Not IsNothing(dr) Then
                If NT.CheckStringDBNull(dr("traduzione")) <> "" Then
                    e.Appearance.BackColor = Color.MistyRose
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Marks the edited row and, when it has a translation, copies that translation to every other
    ''' row with the same non-empty term. Example: three rows with the term "Cliente" all take the
    ''' new text.
    ''' </summary>
    Private Sub GridView1_CellValueChanged(sender As Object, e As CellValueChangedEventArgs) Handles GridView1.CellValueChanged
        Dim dr = GridView1.GetDataRow(e.RowHandle)
        ' The row is marked on every edit, even one that clears the translation.
        dr("nn") = 1
        If NT.CheckStringDBNull(dr("traduzione")) <> "" Then
            ' Wrapping the loop in Begin/EndDataUpdate makes the grid refresh once instead of once
            ' for each changed row.
            GridView1.BeginDataUpdate()
            Dim dt As DataTable = GridControl1.DataSource
            For Each drx As DataRow In dt.Rows
                ' Deleted rows are skipped because reading their fields throws
                ' DeletedRowInaccessibleException.
                If drx.RowState <> DataRowState.Deleted Then
                    If NT.CheckStringDBNull(drx("termine")) <> "" Then
                        If NT.CheckStringDBNull(dr("termine")) = drx("termine") Then
                            drx("traduzione") = dr("traduzione")
                        End If
                    End If
                End If
            Next
            GridView1.EndDataUpdate()
        End If
    End Sub

    ''' <summary>
    ''' Reloads the translations through CaricaTraduzioni for whatever value is now selected, passed
    ''' as a string.
    ''' </summary>
    Private Sub ComboBoxEdit1_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ComboBoxEdit1.SelectedIndexChanged

        Dim ss As String = ComboBoxEdit1.EditValue
        CaricaTraduzioni(Me, ss)

    End Sub

End Class
