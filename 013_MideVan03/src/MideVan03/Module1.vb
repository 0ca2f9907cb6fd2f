Option Explicit On
Option Infer Off

Namespace MideVan03
Public Module Module1
    ''' <summary>
    ''' Path of the Acrobat executable, read from Prinera.ini on first use and kept for later calls.
    ''' </summary>
    Public EseAcrobat As String = ""
    '
    ' APERTURA MANUALE (formato pdf)
    '
    Public Sub ApriManuale(Optional ByVal NomFil As String = "", Optional ByVal strcerca As String = "", Optional ByVal strzoom As String = "75")
        'strcerca Stringa da cercare
        'strzoom % zoom 75 default
        Dim resto As String
        Dim risu As Integer
        resto = ""
        ' A path already known skips reading Prinera.ini.
        If Not EseAcrobat = "" Then
        ElseIf LegPrineraIni(Direttori.ddol.dirimp, "acrobat.exe", EseAcrobat) = False Then
            MsgBox("Non e' stato impostato il programma Acrobat da utilizzare in Prinera.ini." & _
                   vbCr & "E' possibile impostarlo dal Menu principale alla voce VARIE -->", MsgBoxStyle.Information, titoloprog)
            Exit Sub
        End If
        If NomFil = "" Then NomFil = ddol.dirman & System.IO.Path.DirectorySeparatorChar & inifile & "_manuale.pdf"
        'zoom
        If strzoom <> "" Or strcerca <> "" Then
            resto = " /A "
            If strzoom <> "" Then
                resto = resto & "zoom=" & strzoom
            End If
            If strcerca <> "" Then
                If Right(resto, 2) <> "A " Then resto = resto & "&"
                resto = resto & "search=" & strcerca
            End If
        End If

        resto = EseAcrobat & resto & " " & NomFil
        ' Shell starts Acrobat and returns without waiting for it.
        risu = Microsoft.VisualBasic.Shell(resto, AppWinStyle.NormalFocus)
    End Sub
End Module
End Namespace
