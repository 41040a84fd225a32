' Loads auto-scoring settings from a "Label: value" text file into shared fields, so all callers
' see one copy. The constructor reads lines until the first empty line or end of file and passes
' each one to CheckLine. CheckLine matches the text up to and including the first colon against
' fixed labels and ignores unknown labels. A Finish Time that CDate rejects shows a message and
' ends the program. Auto and AutoUsed become True only when the file exists.
Imports System.IO
Imports System.Windows
Public Class AutoScore
    Public Shared Auto, AutoUsed As Boolean
    Public Shared WindowName As String
    Public Shared Folder As String
    Public Shared ResultFile As String
    Public Shared Interval As String
    Public Shared FinishTime As String

    Public Sub New(ByVal Dat As String)
        Dim ln As String
        Dim Sr As StreamReader

        If System.IO.File.Exists(Dat) Then
            Sr = New StreamReader(Dat)
            Do
                ln = Sr.ReadLine
                ' ReadLine gives Nothing at end of file, which VB treats as equal to "", so a
                ' blank line also stops reading.
                If ln = "" Then
                    Exit Do
                End If
                If Not CheckLine(ln) Then
                    MessageBox.Show("Fehler in '" & ln & "'")
                    Sr.Close()
                    End
                End If
            Loop
            Sr.Close()
            Auto = True
            AutoUsed = True
        Else
            Auto = False
            AutoUsed = False
        End If
    End Sub

    Private Function CheckLine(ByVal s As String) As Boolean
        Dim index As Integer
        Dim Bez, Wert As String

        ' With no colon, IndexOf gives -1, so Bez is "" and Wert is the whole line; no case
        ' matches and the line is accepted.
        index = s.IndexOf(":")
        Bez = s.Substring(0, index + 1)
        Wert = s.Substring(index + 1)

        Select Case Bez
            Case "Window:"
                WindowName = Wert.Trim
            Case "Folder:"
                Folder = Wert.Trim
            Case "Result File:"
                ResultFile = Wert.Trim
            Case "Interval:"
                Interval = Wert.Trim
            Case "FavTask:"
                FavTask = Wert.Trim
            Case "FavminTime:"
                ' FavminTime is kept only if an earlier FavTask value is "AAT".
                If FavTask = "AAT" Then FavMinTime = Wert
            Case "Finish Time:"
                FinishTime = Wert.Trim
                If FinishTime <> "" Then
                    Try
                        ' The date is only a validity check and is not kept; an empty Finish Time
                        ' skips the check.
                        Dim dg As DateTime = CDate(FinishTime)
                    Catch ex As Exception
                        Return False
                    End Try
                End If
        End Select

        Return True
    End Function


End Class
