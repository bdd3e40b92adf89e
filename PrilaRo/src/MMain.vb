' Starts the application. It enables visual styles and DevExpress skins, then builds the program,
' temp, update and catalog paths from the executable's folder, creating any missing folders. Next
' it opens the Access database on NT's connection and sets the program's identity fields before
' running FMain. NT, Errore and FM are module-level, so the whole program shares the paths,
' connection and error details set here.
Imports DevExpress.Utils

Module MMain
    ''' <summary>
    ''' Nothing until Main assigns it, just before the message loop starts.
    ''' </summary>
    Public FM As FMain
    Public NT As New CPrincipale
    ''' <summary>
    ''' Shared error record that is handed to NT methods and filled in by Main's Catch block.
    ''' </summary>
    Public Errore As New CErrore

    ''' <summary>
    ''' Read once when the module initializes, so attaching a debugger later does not change it.
    ''' </summary>
    Public DebugMode As Boolean = Debugger.IsAttached
    Sub Main()

        ' Both rendering settings must be applied before any window is created.
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)


        DevExpress.UserSkins.BonusSkins.Register()
        DevExpress.Skins.SkinManager.EnableFormSkins()
        DevExpress.Skins.SkinManager.EnableMdiFormSkins()

        '==================================================
        'imposto i percorsi
        '==================================================
        Dim Dir As New IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)
        ' Ends with the separator, so the database path below appends "Data\data.mdb" directly.
        NT.PercorsoProgramma = Dir.DirectoryName & IO.Path.DirectorySeparatorChar
        NT.PercorsoTemp = Dir.DirectoryName & IO.Path.DirectorySeparatorChar & "temp"
        NT.PercorsoTempUpdate = Dir.DirectoryName & IO.Path.DirectorySeparatorChar & "tempupdate"
        NT.PercorsoCataloghi = Dir.DirectoryName & IO.Path.DirectorySeparatorChar & "cataloghi"

        'recupero la lettera del drive dal percorso del programma
        Dim arr() As String
        arr = Split(NT.PercorsoProgramma, "\")
        ' The first segment before a backslash is the drive, e.g. "C:\Apps\PrilaRo\" gives "C:".
        NT.VolumeProgramma = arr(0)

        NT.ColoreFasciaSplash = Color.FromArgb(0, 0, 0)


        'se la directory non esiste lo creo
        If Not IO.Directory.Exists(NT.PercorsoTemp) Then
            IO.Directory.CreateDirectory(NT.PercorsoTemp)
        End If
        ' The trailing separator is added only after the existence check, e.g. "C:\Apps\temp"
        ' becomes "C:\Apps\temp\", so file names can be appended directly.
        NT.PercorsoTemp = NT.PercorsoTemp & IO.Path.DirectorySeparatorChar

        If Not IO.Directory.Exists(NT.PercorsoTempUpdate) Then
            IO.Directory.CreateDirectory(NT.PercorsoTempUpdate)
        End If
        NT.PercorsoTempUpdate = NT.PercorsoTempUpdate & IO.Path.DirectorySeparatorChar

        If Not IO.Directory.Exists(NT.PercorsoCataloghi) Then
            IO.Directory.CreateDirectory(NT.PercorsoCataloghi)
        End If
        NT.PercorsoCataloghi = NT.PercorsoCataloghi & IO.Path.DirectorySeparatorChar


        '==================================================
        'Apro data.mdb
        '==================================================
        NT.CN = New OleDb.OleDbConnection
        NT.CN.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & NT.PercorsoProgramma & "Data\data.mdb;Persist Security Info=False;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER"
        ' This call is outside the Try below, so a failed open is not caught by its handler.
        NT.CN.Open()

        '==================================================
        'verifico la struttura del database
        '==================================================
        If Not NT.ControllaDataBase(Errore) Then

        End If

        '==================================================
        'qui imposto la variabile con il nome del programma
        '==================================================
        NT.NomeProgramma = "VETRINA"
        NT.IdProgramma = 4
        NT.TitoloProgramma = "Vetrina Cataloghi"
        NT.SitoDitta = "www.vetrina.example"
        NT.LinkDitta = "http://www.vetrina.example/"
        NT.MailDitta = "info@vetrina.example"
        NT.TelefonoDitta = "+39 0000 000000"
        NT.LinkScaricoProgramma = "www.vetrina.example/pdfapp"


        'Ripristino lo stato delle toobars
        NT.Inizializza()
        ' The Try covers logging, form creation and the whole message loop started by
        ' Application.Run.
        Try
            'salvo il log
            If Not NT.SalvaLog("Apro il programma", 0, 0, Errore) Then

            End If

            FM = New FMain
            FM.Text = NT.TitoloProgramma



            'apro il main form
            Application.Run(FM)


        Catch ex As Exception
            ' The code E999 and the exception text are stored in the shared Errore before the
            ' message is shown.
            Errore.CodiceErrore = "E999"
            Errore.MessaggioErrore = ex.Message
            MsgBox(ex.Message, MsgBoxStyle.Critical, NT.NomeProgramma)
        End Try


    End Sub

End Module
