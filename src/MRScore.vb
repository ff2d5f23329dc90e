Imports System.IO
Imports System.Reflection

Module MRScore
    ''' <summary>
    ''' The ten best scores, highest first.
    ''' </summary>
    Public Scores As New List(Of Integer)

    ''' <summary>
    ''' Reads the Score file beside the executable, one score a line. No file gives an empty list.
    ''' </summary>
    Public Sub Get_Score()
        Dim scorePath As String
        Dim astreamReader As StreamReader
        scorePath = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location)
        scorePath = scorePath & "\Score"

        Scores.Clear()
        If Not File.Exists(scorePath) Then
            Exit Sub
        End If
        astreamReader = New StreamReader(scorePath)
        Do While astreamReader.EndOfStream = False
            Scores.Add(CInt(astreamReader.ReadLine))
        Loop
        astreamReader.Close()
    End Sub

    ''' <summary>
    ''' Puts the score after every score that is not lower, and keeps only the ten best.
    ''' </summary>
    Public Sub Add_score(ByVal score1 As Integer)
        Dim i As Integer = 0
        Do While i < Scores.Count AndAlso Scores(i) >= score1
            i = i + 1
        Loop
        Scores.Insert(i, score1)
        If Scores.Count > 10 Then
            Scores.RemoveAt(10)
        End If
    End Sub

    ''' <summary>
    ''' Replaces the Score file with the list, one score a line.
    ''' </summary>
    Public Sub Save_Score()
        Dim scorePath As String
        Dim astreamwrite As StreamWriter
        scorePath = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location)
        scorePath = scorePath & "\Score"

        astreamwrite = New StreamWriter(scorePath)
        For Each score1 As Integer In Scores
            astreamwrite.WriteLine(score1)
        Next
        astreamwrite.Close()
    End Sub

End Module
