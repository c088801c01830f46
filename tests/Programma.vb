Imports System.Threading
Imports System.Reflection
Imports TemplateBuilderN4

''' <summary>
''' Test helper: starts the program as the README's start command does (MMain.Main on a thread of its
''' own, with a fresh data\data.mdb next to the exe), runs the tests' actions on the program's UI thread
''' and answers the dialogs the program opens (MsgBox, InputBox, file dialogs) with the queued answers.
''' </summary>
Public Module Programma
    Public Cartella As String
    ''' <summary>Answers for the next dialogs: "Yes", "No", "OK", "Cancel", or a text / a file path.</summary>
    Public Risposte As New Queue(Of String)
    ''' <summary>The texts of the message boxes the program showed.</summary>
    Public Messaggi As New List(Of String)
    ''' <summary>What to do with the next modal window of the program itself (FSQL, FCategorie...).</summary>
    Public Azioni As New Queue(Of Action(Of Form))
    Private avviato As Boolean = False
    Private Visti As New Dictionary(Of Form, Date)

    Public Sub Avvia()
        If avviato Then Exit Sub
        avviato = True
        Cartella = Path.GetDirectoryName(GetType(Programma).Assembly.Location)
        Dim d = Path.Combine(Cartella, "data")
        For Each f In {"data.mdb", "DUMMY.mdb", "tiddata.txt"}
            If File.Exists(Path.Combine(d, f)) Then File.Delete(Path.Combine(d, f))
        Next
        Sq(Path.Combine(d, "data.mdb"), File.ReadAllText(Path.Combine(d, "data.sql")))
        Sq(Path.Combine(d, "DUMMY.mdb"), File.ReadAllText(Path.Combine(d, "DUMMY.sql")))
        ' No test reaches the coded update server: the setting points at a closed port of this machine.
        File.WriteAllText(Path.Combine(d, "data.json"), "{""DEVELOPER"":1,""UPDATESERVER"":""http://127.0.0.1:9/"",""SYNCUSER"":""sync@vendor.example"",""SYNCDATABASE"":""<SYNC_DATABASE>"",""SYNCPASSWORD"":""<SYNC_PASSWORD>""}")
        Dim t As New Thread(Sub() MMain.Main())
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        Dim fine = Now.AddSeconds(60)
        Do Until MMain.FM IsNot Nothing AndAlso MMain.FM.IsHandleCreated AndAlso MMain.FM.Visible
            If Now > fine Then Throw New TimeoutException("The main window did not show")
            Thread.Sleep(100)
        Loop
        UI(Sub()
               Dim tm As New System.Windows.Forms.Timer With {.Interval = 150}
               AddHandler tm.Tick, AddressOf RispondiDialoghi
               tm.Start()
           End Sub)
    End Sub

    ''' <summary>Runs SQL on a SQLite file (an ".mdb" of the Jet stand-in) with sqlite3; returns what it prints.</summary>
    Friend Function Sq(Db As String, Sql As String) As String
        Dim p = Process.Start(New ProcessStartInfo("sqlite3", """" & Db & """") With {.RedirectStandardInput = True, .RedirectStandardOutput = True, .UseShellExecute = False})
        p.StandardInput.Write(Sql)
        p.StandardInput.Close()
        Dim r = p.StandardOutput.ReadToEnd.Trim
        p.WaitForExit()
        Return r
    End Function

    Public Sub UI(a As Action)
        Avvia()
        MMain.FM.Invoke(a)
    End Sub

    Public Function UI(Of T)(f As Func(Of T)) As T
        Avvia()
        Return MMain.FM.Invoke(f)
    End Function

    ''' <summary>Lets the UI thread run its queued work (events, timers).</summary>
    Public Sub Attendi(Optional ms As Integer = 300)
        Thread.Sleep(ms)
        UI(Sub() Application.DoEvents())
    End Sub

    Private Sub RispondiDialoghi(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If Not f.Modal OrElse TypeOf f Is FSplash Then Continue For
            If f.GetType.Assembly Is GetType(FMain).Assembly Then
                If Azioni.Count > 0 Then Azioni.Dequeue()(f)
                Continue For
            End If
            ' Mono's file dialog reads its folder on another thread: it is answered once that has had time to end.
            If Not Visti.ContainsKey(f) Then Visti(f) = Now
            If f.GetType.Name = "DialogForm" AndAlso Now < Visti(f).AddSeconds(1) Then Exit For
            Dim risposta As String = If(Risposte.Count > 0, Risposte.Dequeue, "OK")
            Dim testo = f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If testo IsNot Nothing Then Messaggi.Add(testo.GetValue(f))
            Dim controlli = Tutti(f)
            Dim casella = controlli.FirstOrDefault(Function(c) TypeOf c Is TextBox OrElse (TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown))
            Dim bottoni = controlli.OfType(Of Button)().ToList
            Dim scelto = bottoni.FirstOrDefault(Function(b) b.Text.Replace("&", "") = risposta)
            If scelto Is Nothing AndAlso casella IsNot Nothing Then
                casella.Text = risposta
                scelto = bottoni.FirstOrDefault(Function(b) {"OK", "Open", "Save"}.Contains(b.Text.Replace("&", "")))
            End If
            If scelto Is Nothing Then scelto = bottoni.FirstOrDefault(Function(b) {"OK", "Yes"}.Contains(b.Text.Replace("&", "")))
            If scelto IsNot Nothing Then scelto.PerformClick() Else f.Close()
            Exit For
        Next
    End Sub

    Private Function Tutti(c As Control) As List(Of Control)
        Dim l As New List(Of Control)
        For Each x As Control In c.Controls
            l.Add(x)
            l.AddRange(Tutti(x))
        Next
        Return l
    End Function
End Module
