Imports System.IO
Imports System.Reflection

Module MRScore
    ''' <summary>
    ''' The ten best scores, highest first.
    ''' </summary>
    Public Scores As New List(Of Integer)

    ''' <summary>
    ''' The Score file beside the executable, built the way MRLicense builds its License path.
    ''' </summary>
    Private Function ScorePath() As String
        Return Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) & "\Score"
    End Function

    ''' <summary>
    ''' Reads the Score file, one score a line. No file gives an empty list.
    ''' </summary>
    Public Sub Get_Score()
        Dim astreamReader As StreamReader

        Scores.Clear()
        If Not File.Exists(ScorePath()) Then
            Exit Sub
        End If
        astreamReader = New StreamReader(ScorePath())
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
        Dim astreamwrite As StreamWriter

        astreamwrite = New StreamWriter(ScorePath())
        For Each score1 As Integer In Scores
            astreamwrite.WriteLine(score1)
        Next
        astreamwrite.Close()
    End Sub

End Module
