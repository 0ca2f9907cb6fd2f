'****************************************************************
'* EstOffice
'* Estendere i moduli e classi relativi a Office
'****************************************************************

'==========================
'== Relazioni con MS Word
'==========================

Public Module EstOffice

    ' Relazione-Scrittore Word
    ' -------------------------------------------------------------------------------------
    Public Sub RelGeneraWord(rel As RelRelazione)
        ' Crea scrittore Word
        Dim wrd As New EstOfficeRelScrWord10
        ' On-screen report: Word is visible and VelocizzaWord is off.
        wrd.VisualizzaWord = True
        wrd.VelocizzaWord = False
        wrd.AvviaNuovo()
        ' Esegui
        rel.Esegui(wrd)
    End Sub
    ''' <summary>
    ''' Same as above, but with VelocizzaWord on, and after Esegui the document goes to
    ''' FileSalvaEChiudi with the path nf.
    ''' </summary>
    Public Sub RelGeneraWord(rel As RelRelazione, nf As String)
        ' Crea scrittore Word
        Dim wrd As New EstOfficeRelScrWord10
        wrd.VisualizzaWord = True
        wrd.VelocizzaWord = True
        wrd.AvviaNuovo()
        ' Esegui
        rel.Esegui(wrd)
        wrd.FileSalvaEChiudi(nf)
    End Sub

End Module
