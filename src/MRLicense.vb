' Enforces a one-day trial unless a licence file beside the assembly contains the activation line.
' Check_shareware returns -1 when Check_license finds that line. Otherwise it returns the days
' left, counted from a first-run date kept in the machine registry. Lic_Check turns that number
' into messages, the activation dialog or an exit. Save_Code writes the line so that later
' Check_license calls can pass.
Imports Microsoft.Win32
Imports System.IO
Imports System.Reflection

Module MRLicense
    Public Function Check_shareware() As Integer
        Dim in_use1 As Date
        Dim cur_date As Date
        Dim diff As Integer
        Dim shreg As RegistryKey = Nothing

        ' -1 is the value callers compare against to mean "activated"; any other result is days
        ' left, where 0 means expired.
        If Check_license() Then
            Return -1

        End If

        Dim sNomeChiaveRegistro As String = "Software\\Microsoft"
        shreg = Registry.LocalMachine.OpenSubKey(sNomeChiaveRegistro, True)

        ' The first unlicensed call stores today's date, so the trial starts on first run and
        ' later calls reuse that date.
        If (shreg.GetValue("MRSux") Is Nothing) Then
            Dim r_date As Date
            r_date = Today
            shreg.SetValue("MRSux", Today)
        End If
        in_use1 = shreg.GetValue("MRSux")
        cur_date = Today
        diff = DateDiff(DateInterval.Day, in_use1, cur_date)
        ' Example: on the first-use day 1 - 0 leaves 1 day; the next day 1 - 1 leaves 0; later
        ' days would go negative and are clamped to 0, the expired value.
        diff = 1 - diff
        If diff < 0 Then diff = 0
        Return diff
    End Function

    Public Function Check_license() As Boolean
        Dim licPath As String
        Dim astreamReader As StreamReader
        licPath = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location)
        licPath = licPath & "\License"

        If Not File.Exists(licPath) Then
            Return False
        End If
        astreamReader = New StreamReader(licPath)
        Do While astreamReader.EndOfStream = False
            Dim aline As String = astreamReader.ReadLine
            ' A match on any line of the file activates, and the reader is closed before
            ' returning.
            If (aline = XOXOXO()) Then
                astreamReader.Close()
                Return True
            End If
        Loop
        astreamReader.Close()
        Return False


    End Function
    ''' <summary>
    ''' Supplies the exact line that Check_license looks for, so Save_Code must write this same text
    ''' for activation to persist.
    ''' </summary>
    Public Function XOXOXO() As String
        Dim mystr As String = ""
        mystr = "IWANTSUSHINOW"
        Return mystr
    End Function
    Public Function Lic_Check(ByVal b1 As Boolean, ByVal prog_name As String) As Boolean
        ' Check_shareware is called again after the dialog because the dialog may have written a
        ' code through Save_Code.
        If Check_shareware() = 0 Then
            MsgBox("Shareware period expired!!!!", MsgBoxStyle.Critical, prog_name)
            Dim lfrm As New MRLicense_Frm
            lfrm.ShowDialog()
            If Check_shareware() <> -1 Then
                System.Windows.Forms.Application.Exit()
                Return False
            End If
        Else
            If Check_shareware() <> -1 Then
                If b1 = True Then
                    MsgBox("Shareware version, you have " & Check_shareware() & " days left!!!!", MsgBoxStyle.Information, prog_name)
                End If
            End If
        End If
        Return True
    End Function
    Public Sub Save_Code(ByVal Code1 As String)
        Try
            Dim licPath As String
            Dim astreamwrite As StreamWriter

            licPath = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location)
            licPath = licPath & "\License"

            ' Deleting first and then writing leaves the file holding only Code1. Errors are
            ' caught and dropped, so the caller gets no signal that the save failed.
            If (File.Exists(licPath) = True) Then
                File.Delete(licPath)
            End If
            astreamwrite = New StreamWriter(licPath)
            astreamwrite.WriteLine(Code1)
            astreamwrite.Close()


        Catch ex As Exception

        End Try
    End Sub


End Module
