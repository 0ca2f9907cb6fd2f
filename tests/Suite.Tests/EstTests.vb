Imports System.IO
Imports System.Reflection
Imports Xunit
Imports MideVan

''' <summary>
''' Answers the modal windows that the Est layer opens, in the order given: a message box gets a
''' button, a file dialog gets a path (and a filter), any other form what the test does with it.
''' Message boxes with no answer left are closed; all their texts are kept.
''' </summary>
Friend Class Risposte
    Implements IDisposable

    Public ReadOnly Testi As New List(Of String)
    Private ReadOnly m_coda As New Queue(Of Func(Of Form, Boolean))
    Private ReadOnly m_visti As New HashSet(Of Form)
    Private WithEvents Orologio As New Timer With {.Interval = 40}

    Public Sub New(ParamArray risp As Func(Of Form, Boolean)())
        For Each r As Func(Of Form, Boolean) In risp
            m_coda.Enqueue(r)
        Next
        Orologio.Start()
    End Sub

    Private Shared Function Testo(f As Form) As String
        Dim c As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return If(c Is Nothing, Nothing, CStr(c.GetValue(f)))
    End Function

    Public Shared Function Bottone(r As DialogResult) As Func(Of Form, Boolean)
        Return Function(f As Form)
                   If Testo(f) Is Nothing Then Return False
                   f.DialogResult = r
                   Return True
               End Function
    End Function

    Public Shared Function FileScelto(dlg As FileDialog, percorso As String, Optional filtro As Integer = 0) As Func(Of Form, Boolean)
        Dim t As Type = GetType(FileDialog)
        Dim fl As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        Return Function(f As Form)
                   If t.GetField("form", fl).GetValue(dlg) IsNot f Then Return False
                   If filtro > 0 Then DirectCast(t.GetField("fileTypeComboBox", fl).GetValue(dlg), ComboBox).SelectedIndex = filtro - 1
                   DirectCast(t.GetField("fileNameComboBox", fl).GetValue(dlg), ComboBox).Text = percorso
                   t.GetMethod("OnClickOpenSaveButton", fl).Invoke(dlg, {dlg, EventArgs.Empty})
                   Return True
               End Function
    End Function

    Private Sub Orologio_Tick(sender As Object, e As EventArgs) Handles Orologio.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Modal OrElse Not f.Visible Then Continue For
            Dim tx As String = Testo(f)
            If tx IsNot Nothing AndAlso m_visti.Add(f) Then Testi.Add(tx)
            If m_coda.Count > 0 AndAlso m_coda.Peek()(f) Then
                m_coda.Dequeue()
            ElseIf tx IsNot Nothing Then
                f.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Orologio.Dispose()
    End Sub

End Class

''' <summary>
''' The Est layer (010): program start, file commands, parameters, catalogues, imports and
''' support forms, driven as the programs drive them.
''' </summary>
Public Class EstTests

    ''' <summary>The start of a program as 011 Main builds it, on a given command line and level.</summary>
    Private Shared Function Programma(cmd As String, liv As Est.LivelloProtezione) As EstDatiProgramma
        Return New EstDatiProgramma(cmd, liv, "PROVA", "pv", "prv", "19",
            {MideVan03.Chiave.IndiceModulo.DorriLin}, "0001",
            Function(nomcat As String) If(nomcat = "Fondazioni", ProGeo.ModIperFondOpzioni.CreaParametriDefault(), Nothing),
            {"Fondazioni"}, Nothing, Nothing)
    End Function

    <Fact>
    Public Sub StartReadsFoldersAndGlobalParameters()
        Dim root As String = TestRoot.Make()
        Dim dp As EstDatiProgramma = Programma("|diroot=" & root & "|", Est.LivelloProtezione.Nessuno)
        Using r As New Risposte()
            Assert.True(dp.AvvioProgramma())
        End Using
        Assert.Equal(root & "/lavori/lav001", dp.DirLavoro.Replace("\", "/"))
        Assert.Equal("lav001", dp.NomeLavoro)
        Assert.False(dp.DemoAttiva)
        ' The global parameters come from their defaults and are written to custom/pv_carpe.xml.
        Assert.NotNull(dp(0))
        Assert.True(File.Exists(Path.Combine(root, "custom", "pv_carpe.xml")))
        Assert.Equal("pv_nuovo.prv", dp.NomeFile)
    End Sub

    <Fact>
    Public Sub StartOnAFirstRunCreatesTheFoldersAndAppliesTheProtection()
        ' Only the program folder: an autonomous first run creates the rest.
        Dim root As String = Path.Combine(Path.GetTempPath(), "suite_" & Guid.NewGuid().ToString("N").Substring(0, 8)).ToLower()
        Directory.CreateDirectory(Path.Combine(root, "progra"))
        Dim dp As EstDatiProgramma = Programma("|diroot=" & root & "|autonomo=1|", Est.LivelloProtezione.PasswordSecca)
        Using r As New Risposte()
            Assert.True(dp.AvvioProgramma())
        End Using
        Assert.True(dp.PrimaEsecuzioneEseguita)
        Assert.True(Directory.Exists(Path.Combine(root, "custom")))
        Assert.True(Directory.Exists(dp.DirLavoro.Replace("\", "/")))
        ' No password file: the program runs in demo mode.
        Assert.True(dp.DemoAttiva)

        ' The free level still meets the expiry check of the release test, which refuses this build.
        dp = Programma("|diroot=" & root & "|", Est.LivelloProtezione.Libera)
        Using r As New Risposte()
            Assert.True(dp.AvvioProgramma())
        End Using
        Assert.True(dp.DemoAttiva)
        Assert.False(dp.LiberaAttiva)
    End Sub

    <Fact>
    Public Sub StartRefusesAWrongFolderTree()
        Dim root As String = TestRoot.Make()
        File.Delete(Path.Combine(root, "impostazioni", "lavoro"))
        Dim dp As EstDatiProgramma = Programma("|diroot=" & root & "|", Est.LivelloProtezione.Nessuno)
        Using r As New Risposte()
            Assert.False(dp.AvvioProgramma())
        End Using
    End Sub

End Class
