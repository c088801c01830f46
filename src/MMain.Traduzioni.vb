Imports System.Text.RegularExpressions

Partial Module MMain

    Function EstraiListaCondizioni(Stringa As String) As List(Of String)
        Dim Condizioni As New List(Of String)

        'Se la stringa è vuota, restituisco subito un elenco vuoto
        If Stringa = "" Then
            Return Condizioni
        End If

        Dim s As String = Stringa

        'Questo devo farlo per evitare che i parametri vengano appiccicati
        s = Replace(s, "][", "] [")
        s = Replace(s, "}{", "} {")

        'cerco tutte le occorrenze [] e {}
        Dim rgx As Regex = New Regex("[$\[\{][a-zA-Z0-9_.#]+(?:\]|\}|\b)")
        Dim mt As Match = rgx.Match(s)

        While (mt.Success)
            'Questo è l'ennesimo parametro trovato
            'Controllo che non esista già
            If Condizioni.Contains(mt.Value) = False Then Condizioni.Add(mt.Value)
            ' Removing every copy of the match lets the next search find a different placeholder,
            ' and ensures the loop ends.
            s = Replace(s, mt.Value, "")
            mt = rgx.Match(s)
        End While

        Return Condizioni
    End Function

    Sub CaricaLingua(FormTemplate As FTemplate)
        FormTemplate.ComboBoxEdit1.Properties.Items.Clear()
        ' The empty first entry means "no language" and makes the count at least one, so the empty
        ' entry is always selected.
        FormTemplate.ComboBoxEdit1.Properties.Items.Add("")

        Dim dt As DataTable = NT.Tabella("SELECT * FROM languages", Nothing)
        If IsNothing(dt) = False Then
            Dim r As DataRow
            For Each r In dt.Rows
                FormTemplate.ComboBoxEdit1.Properties.Items.Add(r("language"))
            Next

            If FormTemplate.ComboBoxEdit1.Properties.Items.Count > 0 Then FormTemplate.ComboBoxEdit1.SelectedIndex = 0
        End If
    End Sub

    Sub CaricaTraduzioni(FormTemplate As FTemplate, Lingua As String)
        FormTemplate.GridView1.BeginDataUpdate()

        Dim dt As DataTable = FormTemplate.GridControl1.DataSource

        'Cancello le vecchie traduzioni
        For Each r As DataRow In dt.Rows
            ' Deleted rows are skipped because their values cannot be read or written.
            If r.RowState <> DataRowState.Deleted Then
                r("gguid") = ""
                r("nn") = 0
                r("traduzione") = ""
            End If
        Next

        If Lingua = "" Then
            ' Every exit must pair EndDataUpdate with BeginDataUpdate.
            FormTemplate.GridView1.EndDataUpdate()
            Exit Sub
        End If


        'Cerco le traduzioni per la lingua selezionata e filtro la tabella quelle dove esiste una traduzione
        Dim ltrans As DataTable = NT.Tabella("SELECT * FROM translations WHERE [language]='" & Replace(Lingua, "'", "''") & "'", Nothing)
        If IsNothing(ltrans) Then FormTemplate.GridView1.EndDataUpdate() : Exit Sub

        For Each r As DataRow In dt.Rows
            If r.RowState <> DataRowState.Deleted Then
                'esiste un termine
                If NT.CheckStringDBNull(r("termine")) <> "" Then
                    'effettuo la ricerca nell'elenco delle traduzioni
                    For Each rm As DataRow In ltrans.Select("word='" & NT.CONVAP(r("termine")) & "'")

                        ' Select compares text case-insensitively by default, so only an exact
                        ' match is taken.
                        If rm("word") = r("termine") Then
                            'Trovato la corrispondenza
                            Try
                                r("gguid") = rm("gguid")
                                r("traduzione") = rm("translation")
                                r("nn") = 0
                                ' The first exact match wins.
                                Exit For

                            Catch ex As Exception
                                Exit For
                            End Try
                        End If
                    Next
                End If
            End If
        Next

        FormTemplate.GridView1.EndDataUpdate()
    End Sub

End Module
