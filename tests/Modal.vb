Imports System.Reflection
Imports Microsoft.Win32

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's code under Mono with a scratch machine registry, and answers the modal
''' windows that it opens so that no test waits on one.
''' </summary>
Module Modal
    Private scratchRegistry As String

    ''' <summary>
    ''' Points Mono's machine registry at a scratch folder, emptied once a run, and gives the key
    ''' that Windows always has, named as MRLicense names it so that both share Mono's cached key.
    ''' The machine's own registry is never opened.
    ''' </summary>
    Public Function TrialKey() As RegistryKey
        If scratchRegistry Is Nothing Then
            scratchRegistry = Path.Combine(Path.GetTempPath(), "MReatSushi.Tests.registry")
            If Directory.Exists(scratchRegistry) Then Directory.Delete(scratchRegistry, True)
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", scratchRegistry)
        End If
        Return Registry.LocalMachine.CreateSubKey("Software\\Microsoft")
    End Function

    ''' <summary>
    ''' The path of a file beside the executable, built as the program builds it.
    ''' </summary>
    Public Function BesideExe(ByVal name As String) As String
        Return Path.GetDirectoryName(GetType(MRScore_Frm).Assembly.Location) & "\" & name
    End Function

    ''' <summary>
    ''' Runs action and answers each modal window it opens with the next answer, "OK" once they run
    ''' out. A message box gets the button of that text. The License dialog gets the answer typed
    ''' as its code and OK, or Cancel for Nothing. The Scores dialog is closed with its button.
    ''' Returns what each window showed: a message's text, "License", or the listed scores.
    ''' </summary>
    Public Function Answering(ByVal action As Action, ByVal ParamArray answers() As String) As List(Of String)
        Dim seen As New List(Of String)
        Dim answered As New HashSet(Of Form)
        Dim ticker As New Timer With {.Interval = 50}
        AddHandler ticker.Tick,
            Sub()
                Dim f As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(o) o.Modal AndAlso Not answered.Contains(o))
                If f Is Nothing Then Exit Sub
                answered.Add(f)
                Dim answer As String = If(seen.Count < answers.Length, answers(seen.Count), "OK")
                If TypeOf f Is MRLicense_Frm Then
                    seen.Add("License")
                    Dim lfrm As MRLicense_Frm = f
                    If answer Is Nothing Then
                        lfrm.btnCancel.PerformClick()
                    Else
                        lfrm.txtCode.Text = answer
                        lfrm.btnOK.PerformClick()
                    End If
                ElseIf TypeOf f Is MRScore_Frm Then
                    Dim fscore As MRScore_Frm = f
                    seen.Add(String.Join(",", fscore.lstScores.Items.Cast(Of Object)()))
                    fscore.btnClose.PerformClick()
                Else
                    seen.Add(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                    f.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = answer).PerformClick()
                End If
            End Sub
        ticker.Start()
        Try
            action()
        Finally
            ticker.Dispose()
        End Try
        Return seen
    End Function
End Module
