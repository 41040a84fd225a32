' Loads a registered-pilot list and a bad-word list from CondorPath, and makes sure a protocol
' file exists in the given folder, keeping everything in shared fields. The constructor reads each
' list up to its first empty line. It then sorts the pilot lines and splits each one at its commas
' into CNs and RPilots at the same index. NoRegPilots and NoBadWords are True when the first slot
' stayed empty. Protocol appends to Protocol.txt in the folder from the last constructor call, so
' the constructor must run first.
Imports System.IO
Imports System.Windows
Public Class BadList
    Private Shared DatProt As String = "Protocol.txt"
    Private DatPilots As String = "RegPilots.txt"
    Private DatWords As String = "BadWords.txt"
    Public Shared RPilots() As String
    Public Shared CNs() As String
    Public Shared BWords() As String
    Public Shared NoRegPilots, NoBadWords As Boolean
    Private Shared Verz As String

    Public Sub New(ByVal dir As String)
        Dim ln() As String
        Dim i As Integer
        Dim Sr As StreamReader
        Dim Line As String

        i = 0
        ReDim RPilots(0)
        ReDim BWords(0)
        Verz = dir

        If System.IO.File.Exists(CondorPath & "\" & DatPilots) Then
            Sr = New StreamReader(CondorPath & "\" & DatPilots)
            Do
                Line = Sr.ReadLine
                If Line = "" Then
                    Exit Do
                Else
                    If i <> 0 Then
                        ' Redimensioning to the current Length adds one slot. After line one the
                        ' array holds 1 element; line two grows it to 2 and fills index 1.
                        ReDim Preserve RPilots(RPilots.Length)
                    End If
                    RPilots(i) = Line
                End If
                i = i + 1
            Loop
            Sr.Close()
        End If
        If IsNothing(RPilots(0)) Then
            NoRegPilots = True
        Else
            NoRegPilots = False
        End If

        ReDim CNs(0 To RPilots.Length - 1)
        ' Sorting whole lines before the split orders entries by their text before the first comma
        ' and keeps CNs(j) paired with RPilots(j).
        Array.Sort(RPilots)
        If Not NoRegPilots Then
            For j As Integer = 0 To RPilots.Length - 1
                ln = RPilots(j).Split(",")
                CNs(j) = ln(0)
                RPilots(j) = ln(1).Trim
            Next j
        End If

        '___________________
        i = 0
        If System.IO.File.Exists(CondorPath & "\" & DatWords) Then
            Sr = New StreamReader(CondorPath & "\" & DatWords)
            Do
                Line = Sr.ReadLine
                If Line = "" Then
                    Exit Do
                Else
                    If i <> 0 Then
                        ReDim Preserve BWords(BWords.Length)
                    End If

                    BWords(i) = Line
                End If
                i = i + 1
            Loop
            Sr.Close()
        End If
        If IsNothing(BWords(0)) Then
            NoBadWords = True
        Else
            NoBadWords = False
        End If

        If System.IO.File.Exists(dir & "\" & DatProt) = False Then
            ' Close releases the stream that File.Create returns, so Protocol can later append to
            ' the file.
            System.IO.File.Create(dir & "\" & DatProt).Close()
        End If
    End Sub

    Public Shared Sub Protocol(ByVal s As String)
        Dim w As StreamWriter

        w = System.IO.File.AppendText(Verz & "\" & DatProt)
        w.WriteLine(s)
        w.Close()
    End Sub
End Class
