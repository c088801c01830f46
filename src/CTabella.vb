Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

''' <summary>
''' One table's rows of the package in a grid: AggiungiRiga collects the rows, one column per
''' value name met, and Aggiorna shows them.
''' </summary>
Friend Class CTabella

    Private Dati As New DataTable

    ''' <summary>
    ''' Adds one row from its values; nested objects and arrays are shown as their JSON text and
    ''' null values as empty cells.
    ''' </summary>
    Public Sub AggiungiRiga(v As Dictionary(Of String, Object))
        For Each k As String In v.Keys
            If Not Dati.Columns.Contains(k) Then Dati.Columns.Add(k, GetType(String))
        Next
        Dim Riga As DataRow = Dati.NewRow
        For Each k As String In v.Keys
            If TypeOf v(k) Is JToken Then
                Riga(k) = CType(v(k), JToken).ToString(Formatting.None)
            ElseIf Not IsNothing(v(k)) Then
                Riga(k) = CStr(v(k))
            End If
        Next
        Dati.Rows.Add(Riga)
    End Sub

    ''' <summary>
    ''' Shows the collected rows, one read-only column per value name.
    ''' </summary>
    Public Sub Aggiorna()
        GridControl9.DataSource = Dati
        GridView9.PopulateColumns()
    End Sub

End Class
