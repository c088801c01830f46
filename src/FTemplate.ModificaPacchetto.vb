' Handles the toolbar buttons of the package editor that remove entries, invert the delete marks,
' and merge another package into the current one. Three grids list the package's tables, fields
' and sync_box entries. Each grid has a delete button that works on a JSON copy of Template, and a
' button that flips every row's "elimina" flag. A delete drops the matching JSON items and their
' keys in righetabelle, righecampi or righesyncbox, calls CaricaRighe, then replaces _Template
' with the copy. The merge button adds only items whose gguid Template lacks, then reloads the
' form, the translations and the rows.
Imports TXTextControl
Imports TXTextControl.ReportingExtensions
Imports Newtonsoft
Imports System.Drawing.Text
Imports Newtonsoft.Json.Linq
Imports System.Drawing.Imaging
Imports FastColoredTextBoxNS
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Skins
Imports DevExpress.LookAndFeel
Imports Newtonsoft.Json
Imports System.Drawing.Drawing2D

Partial Friend Class FTemplate
    Inherits DevExpress.XtraEditors.XtraForm



    ''' <summary>
    ''' Removes from the package every table marked in GridView3, matching JSON entries to grid rows
    ''' by table name.
    ''' </summary>
    Private Sub BarButtonItem3_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem3.ItemClick
        Try
            If MsgBox("Are you sure you want to delete the selected rows from the package?", MsgBoxStyle.Question + vbYesNo, NomeProgramma) = MsgBoxResult.No Then Return
            ' Closing and posting the editor first commits a checkbox that is still being edited,
            ' so the user's last click on "elimina" is counted.
            Me.GridView3.CloseEditor()
            Me.GridView3.PostEditor()
            Me.Focus()
            ' Serializing and then deserializing Template yields an independent copy, and Json.NET
            ' turns the nested arrays into JArray values, which the CType below relies on.
            ' Template changes only when this copy is assigned at the end, so an exception midway
            ' leaves it as it was.
            Dim jsonDz As Dictionary(Of String, Object) = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(Newtonsoft.Json.JsonConvert.SerializeObject(Template))
            Dim listadaeliminare As New List(Of DataRow)
            ' The loop runs up to RowCount inclusive; a handle with no data row returns Nothing
            ' and is skipped by the check below.
            For I As Integer = 0 To Me.GridView3.RowCount
                Dim dr As DataRow = Me.GridView3.GetDataRow(I)
                If Not IsNothing(dr) AndAlso dr.Item("elimina") = True Then
                    listadaeliminare.Add(dr)
                End If
            Next

            For Each dr As DataRow In listadaeliminare
                ' Only the first entry whose tablename equals the row's tabella, ignoring case, is
                ' removed; a row for "Clienti" removes an entry named "clienti".
                If dr.Item("elimina") = True AndAlso jsonDz.ContainsKey("tables") Then
                    For Each item As Newtonsoft.Json.Linq.JObject In jsonDz("tables")
                        If LCase(item.Item("tablename").ToString) = LCase(dr("tabella")) Then
                            ' Exit For right after Remove is required, because continuing a For
                            ' Each over a JArray that has just been changed would throw.
                            CType(jsonDz("tables"), Newtonsoft.Json.Linq.JArray).Remove(item)
                            ' The righetabelle key uses the JSON entry's own spelling of the table
                            ' name, not the grid value.
                            If righetabelle.ContainsKey(item.Item("tablename").ToString) Then righetabelle.Remove(item.Item("tablename").ToString)
                            Exit For
                        End If
                    Next
                End If
            Next
            ' CaricaRighe runs after the cache entries are removed but before _Template receives
            ' the edited copy.
            CaricaRighe()
            _Template = jsonDz
            Me.XtraTabControl1.SelectedTabPage = XtraTabPage5
        Catch ex As Exception
            FM.VisualizzaErrore(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Removes every field marked in GridView4, using the same copy-then-swap steps as the tables
    ''' delete.
    ''' </summary>
    Private Sub BarButtonItem4_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem4.ItemClick
        Try
            If MsgBox("Are you sure you want to delete the selected rows from the package?", MsgBoxStyle.Question + vbYesNo, NomeProgramma) = MsgBoxResult.No Then Return
            Me.GridView4.CloseEditor()
            Me.GridView4.PostEditor()

            Dim jsonDz As Dictionary(Of String, Object) = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(Newtonsoft.Json.JsonConvert.SerializeObject(Template))
            Dim listadaeliminare As New List(Of DataRow)
            For I As Integer = 0 To Me.GridView4.RowCount
                Dim dr As DataRow = Me.GridView4.GetDataRow(I)
                If Not IsNothing(dr) AndAlso dr.Item("elimina") = True Then
                    listadaeliminare.Add(dr)
                End If
            Next

            For Each dr As DataRow In listadaeliminare
                If jsonDz.ContainsKey("fields") Then
                    For Each item As Newtonsoft.Json.Linq.JObject In jsonDz("fields")
                        ' A field matches only when both the table name and the field name agree,
                        ' ignoring case; And evaluates both comparisons.
                        If LCase(item.Item("tablename").ToString) = LCase(dr("tabella")) And LCase(item.Item("fieldname").ToString) = LCase(dr("campo")) Then
                            CType(jsonDz("fields"), Newtonsoft.Json.Linq.JArray).Remove(item)
                            ' righecampi keys join the table name and the field name with "|", for
                            ' example "orders|total".
                            If righecampi.ContainsKey(item.Item("tablename").ToString + "|" + item.Item("fieldname").ToString) Then righecampi.Remove(item.Item("tablename").ToString + "|" + item.Item("fieldname").ToString)
                            Exit For
                        End If
                    Next
                End If
            Next
            CaricaRighe()
            _Template = jsonDz
            Me.XtraTabControl1.SelectedTabPage = XtraTabPage5
        Catch ex As Exception
            FM.VisualizzaErrore(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Removes every marked sync_box entry from GridView5, again working on a copy of Template.
    ''' </summary>
    Private Sub BarButtonItem5_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem5.ItemClick
        Try
            If MsgBox("Are you sure you want to delete the selected rows from the package?", MsgBoxStyle.Question + vbYesNo, NomeProgramma) = MsgBoxResult.No Then Return
            Me.GridView5.CloseEditor()
            Me.GridView5.PostEditor()

            Dim jsonDz As Dictionary(Of String, Object) = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(Newtonsoft.Json.JsonConvert.SerializeObject(Template))
            Dim listadaeliminare As New List(Of DataRow)
            For I As Integer = 0 To Me.GridView5.RowCount
                Dim dr As DataRow = Me.GridView5.GetDataRow(I)
                If Not IsNothing(dr) AndAlso dr.Item("elimina") = True Then
                    listadaeliminare.Add(dr)
                End If
            Next

            For Each dr As DataRow In listadaeliminare
                If jsonDz.ContainsKey("sync_box") Then
                    For Each item As Newtonsoft.Json.Linq.JObject In jsonDz("sync_box")
                        ' A sync_box entry must match table, gguid and command, each compared
                        ' case-insensitively.
                        If LCase(item.Item("tablename").ToString) = LCase(dr("tabella")) And LCase(item.Item("gguid").ToString) = LCase(dr("gguid")) And LCase(item.Item("command").ToString) = LCase(dr("comando")) Then
                            CType(jsonDz("sync_box"), Newtonsoft.Json.Linq.JArray).Remove(item)
                            ' righesyncbox keys join the three values with "|" in the order table,
                            ' gguid, command.
                            If righesyncbox.ContainsKey(item.Item("tablename").ToString + "|" + item.Item("gguid").ToString + "|" + item.Item("command").ToString) Then righesyncbox.Remove(item.Item("tablename").ToString + "|" + item.Item("gguid").ToString + "|" + item.Item("command").ToString)
                            Exit For
                        End If
                    Next
                End If
            Next
            CaricaRighe()
            _Template = jsonDz
            Me.XtraTabControl1.SelectedTabPage = XtraTabPage5
        Catch ex As Exception
            FM.VisualizzaErrore(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Inverts the delete mark of every row GridView3 exposes, so the marks True, False, True
    ''' become False, True, False.
    ''' </summary>
    Private Sub BarButtonItem7_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem7.ItemClick
        Try
            Me.GridView3.CloseEditor()
            Me.GridView3.PostEditor()
            ' BeginDataUpdate holds back grid refreshes until EndDataUpdate, so toggling many rows
            ' redraws once.
            Me.GridView3.BeginDataUpdate()
            Dim dtt As DataTable = GridControl3.DataSource
            For I As Integer = 0 To Me.GridView3.RowCount
                Dim dr As DataRow = Me.GridView3.GetDataRow(I)
                If Not IsNothing(dr) Then
                    dr.Item("elimina") = Not dr.Item("elimina")
                End If
            Next
            ' The same DataTable is reassigned as the data source before EndDataUpdate.
            GridControl3.DataSource = dtt
            Me.GridView3.EndDataUpdate()
        Catch ex As Exception
            FM.VisualizzaErrore(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Inverts the delete marks in the fields grid, GridView4, in the same way.
    ''' </summary>
    Private Sub BarButtonItem8_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem8.ItemClick
        Try
            Me.GridView4.CloseEditor()
            Me.GridView4.PostEditor()
            Me.GridView4.BeginDataUpdate()
            Dim dtt As DataTable = GridControl4.DataSource
            For I As Integer = 0 To Me.GridView4.RowCount
                Dim dr As DataRow = Me.GridView4.GetDataRow(I)
                If Not IsNothing(dr) Then
                    dr.Item("elimina") = Not dr.Item("elimina")
                End If
            Next
            GridControl4.DataSource = dtt
            Me.GridView4.EndDataUpdate()
        Catch ex As Exception
            FM.VisualizzaErrore(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Inverts the delete marks in the sync_box grid, GridView5, in the same way.
    ''' </summary>
    Private Sub BarButtonItem9_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem9.ItemClick
        Try
            Me.GridView5.CloseEditor()
            Me.GridView5.PostEditor()
            Me.GridView5.BeginDataUpdate()
            Dim dtt As DataTable = GridControl5.DataSource
            For I As Integer = 0 To Me.GridView5.RowCount
                Dim dr As DataRow = Me.GridView5.GetDataRow(I)
                If Not IsNothing(dr) Then
                    dr.Item("elimina") = Not dr.Item("elimina")
                End If
            Next
            GridControl5.DataSource = dtt
            Me.GridView5.EndDataUpdate()
        Catch ex As Exception
            FM.VisualizzaErrore(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Merges a .nios4 package chosen by the user into Template, skipping any item whose gguid is
    ''' already present in the same section.
    ''' </summary>
    Private Sub BarButtonItem10_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem10.ItemClick
        Try
            Dim load As New OpenFileDialog
            load.Filter = "Package Nios4 (*.nios4)|*.nios4"
            load.Title = "Select package to add"
            load.FileName = ""
            ' Nothing happens when the dialog is cancelled or returns an empty file name.
            If load.ShowDialog = System.Windows.Forms.DialogResult.OK And load.FileName <> "" Then
                Dim pathpkg As String = load.FileName
                Dim err As String = ""
                ' CaricaPacchetto returns Nothing on failure and puts the message in err, which is
                ' shown before leaving.
                Dim pkgData As Dictionary(Of String, Object) = CaricaPacchetto(pathpkg, err)
                If IsNothing(pkgData) Then
                    FM.VisualizzaErrore(err)
                    Exit Sub
                End If
                Dim LstTables, lstFields, lstsbox As New List(Of String)
                ' Existing gguids are collected per section; a missing section is created as an
                ' empty JArray so that the adds below have a target.
                If Template.ContainsKey("tables") Then
                    For Each item As Newtonsoft.Json.Linq.JObject In Template("tables")
                        LstTables.Add(item("gguid").ToString)
                    Next
                Else
                    Template.Add("tables", New JArray)
                End If
                If Template.ContainsKey("fields") Then
                    For Each item As Newtonsoft.Json.Linq.JObject In Template("fields")
                        lstFields.Add(item("gguid").ToString)
                    Next
                Else
                    Template.Add("fields", New JArray)
                End If
                If Template.ContainsKey("sync_box") Then
                    For Each item As Newtonsoft.Json.Linq.JObject In Template("sync_box")
                        lstsbox.Add(item("gguid").ToString)
                    Next
                Else
                    Template.Add("sync_box", New JArray)
                End If
                ' newTemplate holds only the items being added, so the loading call below works on
                ' the new part alone.
                Dim newTemplate As New Dictionary(Of String, Object)
                newTemplate.Add("tables", New JArray)
                newTemplate.Add("fields", New JArray)
                newTemplate.Add("sync_box", New JArray)

                If pkgData.ContainsKey("tables") Then
                    For Each item As Newtonsoft.Json.Linq.JObject In pkgData("tables")
                        ' Duplicates are judged against Template's gguids as they stood before the
                        ' merge, and the lists are not extended inside this loop, so two package
                        ' items that share a new gguid are both added. With Template tables A and
                        ' B, and package tables B and C, only C is added.
                        If Not LstTables.Contains(item("gguid").ToString) Then
                            ' The value is typed Object, so add is bound late to JArray.Add.
                            ' Template is changed in place here, unlike the delete handlers, which
                            ' swap in a copy, so items merged before an exception stay merged.
                            newTemplate("tables").add(item)
                            Template("tables").add(item)
                        End If
                    Next
                End If
                If pkgData.ContainsKey("fields") Then
                    For Each item As Newtonsoft.Json.Linq.JObject In pkgData("fields")
                        If Not lstFields.Contains(item("gguid").ToString) Then
                            newTemplate("fields").add(item)
                            Template("fields").add(item)
                        End If
                    Next
                End If
                If pkgData.ContainsKey("sync_box") Then
                    For Each item As Newtonsoft.Json.Linq.JObject In pkgData("sync_box")
                        If Not lstsbox.Contains(item("gguid").ToString) Then
                            newTemplate("sync_box").add(item)
                            Template("sync_box").add(item)
                        End If
                    Next
                End If
                ' Passes the form and only the new items to the CaricaPacchetto overload, reloads
                ' the translations for the language shown in ComboBoxEdit1, then calls
                ' CaricaRighe.
                CaricaPacchetto(Me, newTemplate)
                CaricaTraduzioni(Me, ComboBoxEdit1.Text)
                CaricaRighe()
                FM.VisualizzaConferma("Pacchetto aggiunto")
            End If
        Catch ex As Exception
            FM.VisualizzaErrore(ex.Message)
        End Try
    End Sub

End Class
