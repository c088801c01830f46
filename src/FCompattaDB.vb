''' <summary>
''' A dialog that either compacts an Access .mdb file or removes its password, depending on
''' TipoLavoro, which is set before the form is shown. The user picks the file through ButtonEdit1,
''' and SimpleButton1 runs the chosen job. Compaction copies the file to a new name, moves the
''' original aside as .old, compacts the copy back to the original path, then deletes .old. Every
''' outcome is shown in Label1, coloured by result, and Timer1 resets it to "Ready" after one
''' interval.
''' </summary>
Friend Class FCompattaDB

    Public Enum TTipoLavoro
        Nessuno
        Compatta
        TogliPassword
    End Enum

    ''' <summary>
    ''' With the default Nessuno, SimpleButton1 does nothing. The value must be set before Load for
    ''' the captions to change.
    ''' </summary>
    Public TipoLavoro As TTipoLavoro = TTipoLavoro.Nessuno

    Private Sub ButtonEdit1_ButtonPressed(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles ButtonEdit1.ButtonPressed
        Dim filediag As New OpenFileDialog
        With filediag
            .Filter = "Microsoft Acces (*.mdb)|*.mdb"
            .Title = "Select database to compact"
            .FileName = ""
            ' Cancelling clears the path, so both jobs then stop with the "select a Database"
            ' error.
            If .ShowDialog = DialogResult.OK And .FileName <> "" Then
                ButtonEdit1.Text = .FileName
            Else
                ButtonEdit1.Text = ""
            End If
        End With
    End Sub


    Private Sub VisualizzaNormale(ByVal Messaggio As String)
        Label1.BackColor = Color.DimGray
        Label1.Text = Messaggio
        Timer1.Start()
    End Sub

    Private Sub VisualizzaConferma(ByVal Messaggio As String)
        Label1.BackColor = Color.ForestGreen
        Label1.Text = Messaggio
        Timer1.Start()
    End Sub

    Private Sub VisualizzaErrore(ByVal Messaggio As String)
        Label1.BackColor = Color.IndianRed
        Label1.Text = Messaggio
        Timer1.Start()
    End Sub

    ''' <summary>
    ''' Each message method restarts Timer1, so Stop must follow the reset here or the timer would
    ''' keep firing.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        VisualizzaNormale("Ready")
        Timer1.Stop()
    End Sub

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        If TipoLavoro = TTipoLavoro.Compatta Then CompattaDB()
        If TipoLavoro = TTipoLavoro.TogliPassword Then TogliPasswordDB()
    End Sub

    Private Sub TogliPasswordDB()
        Try
            If ButtonEdit1.Text = "" Then
                VisualizzaErrore("Please select a Database!")
                Exit Sub
            End If
            If IO.File.Exists(ButtonEdit1.Text) = False Then
                VisualizzaErrore("Please select a Database!")
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor

            ' Opens the file exclusively and writable with the current fixed password, which
            ' NewPassword needs in order to change it.
            Dim Db As DAO.Database = New DAO.DBEngine().OpenDatabase(ButtonEdit1.Text, True, False, ";PWD=<DB_PASSWORD>")
            Db.NewPassword("<DB_PASSWORD>", "")
            Db.Close()

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            VisualizzaErrore(ex.Message)
            Exit Sub
        End Try
        Me.Cursor = Cursors.Default
        VisualizzaConferma("Password removed!")


    End Sub

    Private Sub CompattaDB()
        Dim NewFileDb As String = ""
        Try

            If ButtonEdit1.Text = "" Then
                VisualizzaErrore("Please select a Database!")
                Exit Sub
            End If
            If IO.File.Exists(ButtonEdit1.Text) = False Then
                VisualizzaErrore("Please select a Database!")
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor

            Dim DatPercorso As DatPercorsoFile = SmontaPercorso(ButtonEdit1.Text)
            ' If the path part is "C:\db\", the name is "arch", the extension is "mdb" and NTID
            ' gives 42, the copy is "C:\db\arch_42.mdb".
            NewFileDb = DatPercorso.PercorsoFile + DatPercorso.NomeFile + "_" + NT.NTID().ToString + "." + DatPercorso.EstensioneFile
            ' If a file with that name already exists, it is used as the compaction source instead
            ' of a fresh copy.
            If IO.File.Exists(NewFileDb) = False Then
                IO.File.Copy(ButtonEdit1.Text, NewFileDb)
            End If
            ' Moves the original aside so CompactDatabase can create its destination at the
            ' original path.
            FileSystem.Rename(ButtonEdit1.Text, DatPercorso.PercorsoFile + DatPercorso.NomeFile + ".old")
            Dim eng As New DAO.DBEngine
            eng.CompactDatabase(NewFileDb, ButtonEdit1.Text, , , ";pwd=<DB_PASSWORD>")


            ' The .old file is deleted only once the compacted file exists, and the numbered copy
            ' is left in place.
            If IO.File.Exists(ButtonEdit1.Text) = True Then
                If IO.File.Exists(DatPercorso.PercorsoFile + DatPercorso.NomeFile + ".old") = True Then
                    IO.File.Delete(DatPercorso.PercorsoFile + DatPercorso.NomeFile + ".old")
                End If
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ' NewFileDb is non-empty only when the failure came after the copy name was built.
            If NewFileDb <> "" Then
                ' Restores the original from the copy only when the compacted file was never
                ' created; the original moved aside as .old is then removed, so the next
                ' compaction can move it aside again.
                If IO.File.Exists(ButtonEdit1.Text) = False Then
                    IO.File.Copy(NewFileDb, ButtonEdit1.Text)
                    IO.File.Delete(IO.Path.ChangeExtension(ButtonEdit1.Text, ".old"))
                End If
                ' The numbered copy is removed on every failure that reaches this point.
                IO.File.Delete(NewFileDb)
            End If

            VisualizzaErrore(ex.Message)
            Exit Sub
        End Try
        Me.Cursor = Cursors.Default
        VisualizzaConferma("Db compacted!")
    End Sub

    Private Sub FCompattaDB_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Only the password job changes the captions, so the form's existing text is used for
        ' compaction.
        If TipoLavoro = TTipoLavoro.TogliPassword Then
            Me.Text = "Remove password"
            SimpleButton1.Text = "Remove"
        End If
    End Sub
End Class
