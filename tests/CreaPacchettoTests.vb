Imports Ionic.Zip
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports TemplateBuilderN4

''' <summary>
''' Export: a package made here is opened through FMain, edited in the package
''' window, exported with BarButtonItem1 (MMain.CreaPacchetto) and opened again.
''' </summary>
Public Class CreaPacchettoTests

    ''' <summary>
    ''' Writes a package as CaricaPacchetto reads it: a zip with password "dif33" holding
    ''' estrazione.txt (data, conditions, actions, tables, fields, sync_box with so_categories,
    ''' so_prints, so_scriptslua and so_forms, file) and the attached file named by its gguidrif.
    ''' </summary>
    Friend Shared Sub PacchettoDiProva(Percorso As String)
        ' A print block with a text field, saved as the package keeps it (Base64 of the internal format).
        Dim Corpo As String = UI(Function()
                                     Dim T As New TXTextControl.TextControl
                                     T.Text = "Total: "
                                     ' The caret goes after "Total: " (7 characters), so the field
                                     ' is added at the end of the text.
                                     T.SelectionStart = 7
                                     ' The field's Name is a JSON object with key NC. The export
                                     ' must carry it into the block's HTML, and the field text
                                     ' "<Total>" is what translation later turns into "<Totale>".
                                     T.TextFields.Add(New TXTextControl.TextField("<Total>") With {.Name = "{""NC"":""total""}"})
                                     ' D only needs to exist, because Save replaces the array
                                     ' through its ByRef parameter.
                                     Dim D(0) As Byte
                                     T.Save(D, TXTextControl.BinaryStreamType.InternalUnicodeFormat)
                                     Return Convert.ToBase64String(D)
                                 End Function)
        ' printwindows is stored as a JSON string inside the print record, holding the blocks and
        ' the SQL strings.
        Dim Stampa = JObject.Parse("{gguid:'p1',printname:'Invoice',tablename:'orders',displayable:1,printmobile:'{}'}")
        Stampa("printwindows") = New JObject From {{"blocchi", New JArray(New JObject From {{"corpo", Corpo}})},
            {"stringhesql", JArray.Parse("[{copy:0,id:1,stringasql:'SELECT * FROM orders',tablename:'orders'}]")}}.ToString(Formatting.None)
        Dim Script = JObject.Parse("{gguid:'s1',scriptname:'Calc',tablename:'orders',scriptenable:1}")
        ' The script body is stored encrypted with MMain.NT.CRIPTA. The export test reads it back
        ' with MMain.NT.DECRIPTA and checks BODY.
        Script("scriptbody") = MMain.NT.CRIPTA("{""D-ONE"":0,""BODY"":""x = 1""}", "")
        Dim P = JObject.Parse("{data:{SEED:'SEED1',SSEED:12324348,TEMPLATE:0},conditions:{tables:['orders'],fields:['!orders.total']}," &
            "actions:[{action:'additionals_tables',tap:'orders',tablename:'extra'}]," &
            "tables:[{gguid:'t1',tablename:'orders',lgroup:'',newlabel:'New order',tablelabel:'Orders',displayable:1,eliminable:1,editable:1,syncyes:0,syncsel:0,expressions:'',param:''}]," &
            "fields:[{gguid:'c1',tablename:'orders',fieldname:'total',panel:'Main',fieldlabel:'Total',fieldlabel2:'Tot',displayable:1,eliminable:0,editable:1,fieldtype:0,style:'{}',param:''}]," &
            "file:[{gguid:'fl1',tid:1,uta:'',ut:'',arc:0,tablename:'orders',fieldname:'logo',gguidrec:'t1',gguidrif:'img1',type:1,filename:'logo.png'}]}")
        ' Each sync_box entry inserts one record: a category, the print, the script and a form.
        P("sync_box") = New JArray(Voce("so_categories", "k1", JObject.Parse("{gguid:'k1',categoryname:'Sales',bitwiseindex:8}")), Voce("so_prints", "p1", Stampa),
            Voce("so_scriptslua", "s1", Script), Voce("so_forms", "f1", JObject.Parse("{gguid:'f1',formlabel:'Home',formgroup:'Main',displayable:1,formtype:0,param:'{}'}")))
        Dim Immagine As New MemoryStream
        ' A 4×4 PNG goes in as img1.png, the name that matches gguidrif 'img1' of the package's
        ' file entry.
        Using B As New Bitmap(4, 4) : B.Save(Immagine, Imaging.ImageFormat.Png) : End Using
        Using Z As New ZipFile
            ' The whole archive is protected with the password that CaricaPacchetto expects.
            Z.Password = "dif33"
            Z.AddEntry("estrazione.txt", P.ToString(Formatting.None))
            Z.AddEntry("img1.png", Immagine.ToArray)
            Z.Save(Percorso)
        End Using
    End Sub

    ''' <summary>A sync_box entry that inserts C into Tabella.</summary>
    Friend Shared Function Voce(Tabella As String, G As String, C As JObject) As JObject
        ' cvalues holds the record as a JSON string, not as a nested object. That is why readers
        ' such as Sync parse it a second time.
        Return New JObject From {{"gguid", G}, {"tid", 1}, {"arc", 0}, {"ut", "u"}, {"uta", "u"}, {"client", 0}, {"tablename", Tabella}, {"command", "insert"}, {"cvalues", C.ToString(Formatting.None)}}
    End Function

    ''' <summary>Lets Cambia edit the estrazione.txt of the package at Percorso.</summary>
    Friend Shared Sub CambiaPacchetto(Percorso As String, Cambia As Action(Of JObject))
        Using Z = ZipFile.Read(Percorso)
            Z.Password = "dif33"
            ' The same password is needed to read the protected estrazione.txt.
            Dim J = JObject.Parse(New StreamReader(Z("estrazione.txt").OpenReader).ReadToEnd)
            Cambia(J)
            ' UpdateEntry replaces estrazione.txt, and Save() writes the archive back to the path
            ' it was read from.
            Z.UpdateEntry("estrazione.txt", J.ToString(Formatting.None))
            Z.Save()
        End Using
    End Sub

    Friend Shared Function Apri(Percorso As String) As FTemplate
        Risposte.Enqueue(Percorso)
        UI(Sub() MMain.FM.BarButtonItem1.PerformClick())
        ' The window just opened is taken to be the last one in ListaForm.
        Return UI(Function() MMain.FM.ListaForm.Last)
    End Function

    Private Shared Function Sync(P As Dictionary(Of String, Object), Tabella As String) As JObject
        ' Sync returns the cvalues of the first sync_box entry for Tabella, parsed into a JObject.
        ' It throws if the table has no entry.
        Return JObject.Parse(CType(P("sync_box"), JArray).Where(Function(X) X("tablename").ToString = Tabella).First()("cvalues").ToString)
    End Function

    <Fact>
    Public Sub EsportaConModificheETraduzioniERiapre()
        Dim Cartella = Path.Combine(Path.GetTempPath, "creapacchetto_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Cartella)
        Dim Origine = Path.Combine(Cartella, "prova.nios4"), Esportato = Path.Combine(Cartella, "esportato.nios4")
        PacchettoDiProva(Origine)
        UI(Sub()
               ' The language and its two translations let the export below, with "Export test"
               ' selected, turn "Orders" into "Ordini" and "Total" into "Totale".
               MMain.NT.EseguiSQL("INSERT INTO languages([language]) VALUES ('Export test')")
               MMain.NT.EseguiSQL("INSERT INTO translations(gguid,tid,[word],[language],[translation],id) VALUES ('tr1',0,'Orders','Export test','Ordini',901)")
               MMain.NT.EseguiSQL("INSERT INTO translations(gguid,tid,[word],[language],[translation],id) VALUES ('tr2',0,'Total','Export test','Totale',902)")
           End Sub)
        Dim F = Apri(Origine)

        ' Edits in the window: seed, a condition, a permission, the print's SQL string, the saved script, the language.
        UI(Sub()
               F.Label2.Text = "SEED2"
               ' The added row comes out of the export as "!customers" in the conditions' tables.
               CType(F.GridControl6.DataSource, DataTable).Rows.Add(True, "customers", "")
               For Each R As DataRow In CType(F.GridControl7.DataSource, DataTable).Rows
                   ' The permission is written with a space after the comma. Once reopened, it
                   ' reads "(admin),Sales" without the space.
                   If R("nome") = "orders" AndAlso R("tipopermesso") = "displayable" Then R("valore") = "(admin), Sales"
               Next
               F.AccordionControl1.Elements(0).Tag(1)("stringhesql")(0)("stringasql") = "SELECT id FROM orders"
               ' An image with a plain name, such as a logo, added to the print's block.
               Dim T As New TXTextControl.TextControl, D(0) As Byte
               ' The block body is decoded and given an image named "logo" at position 0. It is
               ' then saved back as Base64, the same way PacchettoDiProva built it.
               T.Load(Convert.FromBase64String(F.AccordionControl1.Elements(0).Tag(1)("blocchi")(0)("corpo").ToString), TXTextControl.BinaryStreamType.InternalUnicodeFormat)
               T.Images.Add(New TXTextControl.Image(New Bitmap(4, 4)) With {.Name = "logo"}, 0)
               T.Save(D, TXTextControl.BinaryStreamType.InternalUnicodeFormat)
               F.AccordionControl1.Elements(0).Tag(1)("blocchi")(0)("corpo") = Convert.ToBase64String(D)
               F.AccordionControl2.Elements(0).Tag(1) = "x = 2"
               F.ComboBoxEdit1.SelectedIndex = F.ComboBoxEdit1.Properties.Items.IndexOf("Export test")
           End Sub)
        ' Esportato is queued as the answer for the export, in the same way Apri queues a package
        ' to open.
        Risposte.Enqueue(Esportato)
        UI(Sub() F.BarButtonItem1.PerformClick())
        Assert.Equal("Package created", UI(Function() MMain.FM.Label1.Text))

        ' The exported file is read back through CaricaPacchetto, not through the window, so every
        ' check below looks at the saved data.
        Dim P = UI(Function() MMain.CaricaPacchetto(Esportato))
        Assert.Equal("SEED2", P("data")("SEED").ToString)
        Assert.Equal(12324348, CInt(P("data")("SSEED")))
        Assert.Equal("['orders','!customers']", CType(P("conditions"), JObject)("tables").ToString(Formatting.None).Replace("""", "'"))
        Assert.Equal("additionals_tables", P("actions")(0)("action").ToString)
        ' displayable is a bit mask here: the 1 from the package plus 8, the bitwiseindex of
        ' Sales, gives 9.
        Assert.Equal(9, CInt(P("tables")(0)("displayable")))
        Assert.Equal("Ordini", P("tables")(0)("tablelabel").ToString)
        Assert.Equal("Totale", P("fields")(0)("fieldlabel").ToString)
        ' The export leaves the form entry's ut empty, although the package had "u".
        Assert.Equal("", CType(P("sync_box"), JArray).Where(Function(X) X("tablename").ToString = "so_forms").First()("ut").ToString)
        Dim Stampa = JObject.Parse(Sync(P, "so_prints")("printwindows").ToString)
        Assert.Equal("SELECT id FROM orders", Stampa("stringhesql")(0)("stringasql").ToString)
        Assert.Contains("NC", Stampa("blocchi")(0)("html").ToString)
        Assert.Contains("<img", Stampa("blocchi")(0)("html").ToString)
        ' The field text "<Total>" is exported as "<Totale>" because "Total" has a translation in
        ' the chosen language.
        Assert.Equal("<Totale>", UI(Function()
                                       Dim T As New TXTextControl.TextControl
                                       T.Load(Convert.FromBase64String(Stampa("blocchi")(0)("corpo").ToString), TXTextControl.BinaryStreamType.InternalUnicodeFormat)
                                       Return T.TextFields(0).Text
                                   End Function))
        Assert.Equal("x = 2", JObject.Parse(MMain.NT.DECRIPTA(Sync(P, "so_scriptslua")("scriptbody").ToString, ""))("BODY").ToString)
        Dim Categorie = CType(P("sync_box"), JArray).Where(Function(X) X("tablename").ToString = "so_categories").Select(Function(X) JObject.Parse(X("cvalues").ToString)).ToList
        Assert.Contains(Categorie, Function(C) C("categoryname").ToString = "Sales" AndAlso CInt(C("bitwiseindex")) = 8)
        ' The export adds an "(admin)" category with this fixed gguid next to the package's own
        ' Sales category.
        Assert.Contains(Categorie, Function(C) C("categoryname").ToString = "(admin)" AndAlso C("gguid").ToString = "00000000-0000-0000-0000-000000000001")

        ' A second export, without a language, starts again from the package as loaded.
        Dim Q = UI(Function() MMain.CreaPacchetto(F, 0, ""))
        Assert.Equal("Orders", Q("tables")(0)("tablelabel").ToString)
        Assert.Equal(1, CType(Q("sync_box"), JArray).Where(Function(X) X("tablename").ToString = "so_prints").Count)

        ' Opened again, the window shows the edits.
        Dim G = Apri(Esportato)
        UI(Sub()
               Assert.Equal("SEED2", G.Label2.Text)
               ' The customers condition added before the export is still there after reopening.
               Assert.Equal(3, CType(G.GridControl6.DataSource, DataTable).Rows.Count)
               Assert.Equal("x = 2", G.AccordionControl2.Elements(0).Tag(1))
               Assert.Equal("SELECT id FROM orders", G.AccordionControl1.Elements(0).Tag(1)("stringhesql")(0)("stringasql").ToString)
               Assert.Contains(CType(G.GridControl7.DataSource, DataTable).Rows.Cast(Of DataRow), Function(R) R("nome") = "orders" AndAlso R("tipopermesso") = "displayable" AndAlso R("valore") = "(admin),Sales")
           End Sub)

        ' The attached file, at the archive's root under its gguidrif name, back in the window's list.
        Using Z = ZipFile.Read(Esportato)
            ' The attached file sits at the archive's root under its gguidrif name plus extension,
            ' just as PacchettoDiProva put it.
            Assert.Contains(Z.Entries, Function(E) E.FileName = "img1.png")
        End Using
        Assert.Equal("img1", P("file")(0)("gguidrif").ToString)
        Assert.Equal(1, UI(Function() G.ElencoFile.Count))
    End Sub

End Class
