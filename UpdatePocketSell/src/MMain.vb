Imports System.IO
Imports Newtonsoft.Json

Module MMain

    Public Versione As String = ""
    Public Descrizione As String = ""

    Public PercorsoProgramma As String
    Public PercorsoTEMP As String
    Public PercorsoTEMPUPDATE As String

    Public NomeProgramma As String = "Upgrade "

    ''' <summary>
    ''' Splits at the last "\" or "/" and then at the last "." of the remaining name. For example,
    ''' "C:\App\pkg.v2.ol2" gives PercorsoFile "C:\App\", NomeFile "pkg.v2" and EstensioneFile
    ''' "ol2". With no separator, the loop ends with I = 0, so PercorsoFile is "" and the whole text
    ''' is the name.
    ''' </summary>
    Public Function SmontaPercorso(NomeFile As String) As DatPercorsoFile
        Dim S(4) As String
        Dim AppoS As String
        Dim I As Integer

        Dim LenS As Integer = Len(NomeFile)
        For I = LenS To 1 Step -1
            AppoS = Mid$(NomeFile, I, 1)
            If AppoS = "\" Or AppoS = "/" Then
                Exit For
            End If
        Next I

        S(1) = Mid$(NomeFile, I + 1)
        S(2) = Left(NomeFile, I)

        LenS = Len(S(1))
        For I = LenS To 1 Step -1
            AppoS = Mid$(S(1), I, 1)
            If AppoS = "." Then
                Exit For
            End If
        Next I

        S(3) = Mid$(S(1), I + 1)
        If I > 0 Then
            S(4) = Left(S(1), I - 1)
        Else
            S(4) = S(1)
        End If

        SmontaPercorso = New DatPercorsoFile
        SmontaPercorso.PercorsoCompleto = NomeFile
        SmontaPercorso.EstensioneFile = S(3)
        SmontaPercorso.NomeFile = S(4)
        SmontaPercorso.PercorsoFile = S(2)
        ' The full name is rebuilt from its parts, so the result always has one dot between name
        ' and extension.
        SmontaPercorso.NomeFileCompleto = SmontaPercorso.NomeFile & "." & SmontaPercorso.EstensioneFile

    End Function
    Sub Main()
        ' The splash is created before the Try so the Catch can close it.
        Dim myS As New FSplash
        Try
            Dim FIS As New IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)
            PercorsoProgramma = FIS.DirectoryName & IO.Path.DirectorySeparatorChar
            PercorsoTEMP = PercorsoProgramma & "temp\"

            PercorsoTEMPUPDATE = PercorsoProgramma & "tempupdate"
            If Not IO.Directory.Exists(PercorsoTEMPUPDATE) Then
                IO.Directory.CreateDirectory(PercorsoTEMPUPDATE)
            End If
            PercorsoTEMPUPDATE = PercorsoTEMPUPDATE & IO.Path.DirectorySeparatorChar

            ' The program to update is the first .exe in the program folder, other than UPOK.EXE,
            ' that has a "<name>.ol1" package in tempupdate. DES holds that name without
            ' extension, which is the form GetProcessesByName expects.
            Dim FEXE As String() = IO.Directory.GetFiles(PercorsoProgramma, "*.exe")
            Dim DES As String = ""
            For Each FileOL As String In FEXE
                Dim PercorsoFile As DatPercorsoFile = SmontaPercorso(FileOL)
                If UCase(PercorsoFile.NomeFileCompleto) = "UPOK.EXE" Then Continue For
                If IO.File.Exists(PercorsoTEMPUPDATE & PercorsoFile.NomeFile & ".ol1") Then
                    DES = PercorsoFile.NomeFile
                    Exit For
                End If
            Next

            If DES <> "" Then

                ' Running copies are killed twice, with pauses, so that the exe and its libraries
                ' are no longer held open when they are overwritten below.
                For Each PROC As Process In Process.GetProcessesByName(DES)
                    If UCase(PROC.ProcessName) = UCase(DES) Then
                        PROC.Kill()
                    End If
                Next
                System.Threading.Thread.Sleep(3000)
                For Each PROC As Process In Process.GetProcessesByName(DES)
                    If UCase(PROC.ProcessName) = UCase(DES) Then
                        PROC.Kill()
                    End If
                Next
                System.Threading.Thread.Sleep(1000)
            End If

            ' Each .ol2 in tempupdate becomes the .dll of the same base name in the program
            ' folder. This step runs even when no program was found above.
            Dim ARRFD As String() = IO.Directory.GetFiles(PercorsoTEMPUPDATE, "*.ol2")
            For Each FileOL As String In ARRFD
                Dim PercorsoFile As DatPercorsoFile = SmontaPercorso(FileOL)
                ' The copy writes over the old library, so one that can't be made leaves it in place;
                ' its error is shown.
                Try
                    IO.File.Copy(PercorsoTEMPUPDATE & PercorsoFile.NomeFile & ".ol2", PercorsoProgramma & PercorsoFile.NomeFile & ".dll", True)
                    IO.File.Delete(PercorsoTEMPUPDATE & PercorsoFile.NomeFile & ".ol2")
                Catch ex As Exception
                    MsgBox(ex.Message, vbExclamation)
                End Try
            Next

            If DES <> "" Then
                ' The exe is replaced only when both its package and manifest.txt are present.
                If IO.File.Exists(PercorsoTEMPUPDATE & DES & ".ol1") And IO.File.Exists(PercorsoTEMPUPDATE & "manifest.txt") Then
                    ' The old description is removed first, so it cannot survive an update whose
                    ' manifest entry has none.
                    If IO.File.Exists(PercorsoProgramma & "DESCUPDATE.TXT") Then IO.File.Delete(PercorsoProgramma & "DESCUPDATE.TXT")
                    Dim myJsonString As String = File.ReadAllText(PercorsoTEMPUPDATE & "manifest.txt")
                    ' Newtonsoft gives the "PACK" array as a JArray of JObject entries, each with
                    ' NF (name without extension), V and D.
                    Dim Manifest As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(myJsonString)
                    For Each x As Newtonsoft.Json.Linq.JObject In Manifest.Item("PACK")
                        ' The loop does not stop at a match, so the last matching entry sets
                        ' Versione and Descrizione. Without any match Versione stays "" and the
                        ' exe is left as it is.
                        If UCase(x.Item("NF").ToString() & ".EXE") = UCase(DES) & ".EXE" Then
                            Versione = x.Item("V").ToString()
                            Descrizione = x.Item("D").ToString()
                        End If
                    Next
                    If Versione <> "" Then
                        myS.SplashScreenManager1.ShowWaitForm()
                        myS.SplashScreenManager1.SetWaitFormCaption("Aggiornamento " & DES)
                        myS.SplashScreenManager1.SetWaitFormDescription("Ver. " & Versione)
                        ' File.Delete does not throw when the file is absent, so a missing old exe
                        ' does not stop the copy.
                        IO.File.Delete(PercorsoProgramma & DES & ".exe")
                        IO.File.Copy(PercorsoTEMPUPDATE & DES & ".ol1", PercorsoProgramma & DES & ".exe")
                        IO.File.Delete(PercorsoTEMPUPDATE & DES & ".ol1")

                        ' The version is the text after the first "_" in the name of the first
                        ' tempupdate file starting with "VERS". For example, "VERS_3.2.1.txt"
                        ' gives NomeFile "VERS_3.2.1" and writes "3.2.1". A name without "_"
                        ' throws, which the outer Catch shows.
                        Dim ARRF As String() = IO.Directory.GetFiles(PercorsoTEMPUPDATE)
                        For Each FileOL As String In ARRF
                            Dim PercorsoFile As DatPercorsoFile = SmontaPercorso(FileOL)
                            If Mid$(UCase(PercorsoFile.NomeFile), 1, 4) = "VERS" Then
                                Dim Arr() As String = Split(PercorsoFile.NomeFile, "_")
                                IO.File.WriteAllText(PercorsoProgramma & "VERS.TXT", Arr(1))
                                Exit For

                            End If
                        Next

                        If Descrizione <> "" Then
                            IO.File.WriteAllText(PercorsoProgramma & "DESCUPDATE.TXT", Descrizione)

                        End If


                    End If
                End If
                ' The program is started again whenever its exe exists, including when no matching
                ' manifest entry was found.
                If IO.File.Exists(PercorsoProgramma & DES & ".exe") Then
                    Shell(PercorsoProgramma & DES & ".exe", AppWinStyle.NormalFocus)
                End If

            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbExclamation)
            If Not IsNothing(myS) Then
                myS.Close()
                myS = Nothing
            End If

        End Try


    End Sub

    Structure DatPercorsoFile
        Dim PercorsoCompleto As String
        Dim PercorsoFile As String
        Dim NomeFile As String
        Dim NomeFileCompleto As String
        Dim EstensioneFile As String
    End Structure

End Module
