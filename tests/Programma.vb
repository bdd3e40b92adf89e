<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs VETRINA's start code in this process as MMain.Main does, on a thread of its own, with the test
''' folder as the program folder; the test works on the open program through SuUI.
''' </summary>
Public Module Programma
    Public ReadOnly Cartella As String = Path.GetDirectoryName(GetType(CPrincipale).Assembly.Location) & "/"
    Public ReadOnly Radice As String = Path.GetFullPath(Cartella & "../../")
    Private Filo As Threading.Thread

    ''' <summary>A new empty database, made from the schema as the build makes it.</summary>
    Public Sub NuovoDatabase()
        Directory.CreateDirectory(Cartella & "Data")
        File.Delete(Cartella & "Data/data.mdb")
        Esegui("python3", "-c ""import sqlite3,sys; c=sqlite3.connect(sys.argv[1]); c.executescript(open(sys.argv[2]).read()); c.commit()"" " &
               Cartella & "Data/data.mdb " & Radice & "PrilaRo/src/Data/schema.sql")
    End Sub

    Public Sub Esegui(programma As String, argomenti As String)
        Using p As Process = Process.Start(New ProcessStartInfo(programma, argomenti) With {.UseShellExecute = False})
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New Exception(programma & " " & argomenti & " failed")
        End Using
    End Sub

    ''' <summary>Starts MMain.Main, as a new process would, and waits until the main window is shown.</summary>
    Public Sub Avvia()
        MMain.FM = Nothing
        MMain.NT = New CPrincipale
        Filo = New Threading.Thread(Sub()
                                        ' Mono's WindowsFormsSynchronizationContext posts (WebClient's async completions) through one
                                        ' static control, made on the first UI thread: each start makes it anew on its own thread.
                                        Dim c As New Control, h As IntPtr = c.Handle
                                        GetType(Control).Assembly.GetType("System.Windows.Forms.WindowsFormsSynchronizationContext").
                                            GetField("invoke_control", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, c)
                                        MMain.Main()
                                    End Sub)
        Filo.SetApartmentState(Threading.ApartmentState.STA)
        Filo.IsBackground = True
        Filo.Start()
        Attendi(Function() MMain.FM IsNot Nothing AndAlso MMain.FM.IsHandleCreated AndAlso MMain.FM.Visible, 120)
        ' The form shows itself early in its Load, then lays out one strip per category.
        Attendi(Function() SuUI(Function() MMain.FM.ElencoStriscie.Count = MMain.NT.Tabella("SELECT * FROM categorie").Rows.Count AndAlso
                                              MMain.FM.ElencoStriscie.All(Function(s) s.Visible)), 60)
    End Sub

    Public Sub Chiudi()
        If MMain.FM IsNot Nothing Then MMain.FM.BeginInvoke(Sub() MMain.FM.Close())
        Filo.Join(30000)
        MMain.FM = Nothing
    End Sub

    Public Function SuUI(Of T)(f As Func(Of T)) As T
        Return CType(MMain.FM.Invoke(f), T)
    End Function

    Public Sub SuUI(a As Action)
        MMain.FM.Invoke(a)
    End Sub

    Public Sub Attendi(condizione As Func(Of Boolean), secondi As Integer)
        Dim fine As Date = Now.AddSeconds(secondi)
        Do Until condizione()
            If Now > fine Then Throw New TimeoutException()
            Threading.Thread.Sleep(100)
        Loop
    End Sub

    Public Function Valore(sql As String) As Object
        Dim dt As DataTable = SuUI(Function() MMain.NT.Tabella(sql))
        Return If(dt.Rows.Count = 0, Nothing, dt.Rows(0)(0))
    End Function

    ''' <summary>Calls one of the program's own event handlers on the UI thread, as its event would.</summary>
    Public Sub Gestore(oggetto As Object, nome As String, ParamArray argomenti() As Object)
        Dim m As Reflection.MethodInfo = oggetto.GetType().GetMethod(nome, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public)
        SuUI(Sub() m.Invoke(oggetto, argomenti))
    End Sub

    ''' <summary>Runs a test on the program started against the server stand-in's sample, without notices.</summary>
    Public Sub SulCampione(test As Action(Of Server))
        Using s As New Server
            File.WriteAllText(s.Dati & "notifiche.json", "[]")
            NuovoDatabase()
            Avvia()
            Try
                test(s)
            Finally
                Chiudi()
            End Try
        End Using
    End Sub
End Module
