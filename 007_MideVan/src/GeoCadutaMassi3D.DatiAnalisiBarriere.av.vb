Partial Public NotInheritable Class GeoCadutaMassi3D
    Partial Public NotInheritable Class DatiAnalisiBarriere
        ''' <summary>Dati condivisi dai calcoli in parallelo delle barriere (come ae nel caso 2D).</summary>
        Partial Friend Class av
            '.Parametri in ingresso
            Public ho As DatiAnalisiTraiettorie
            Public hl As IList(Of DatiBarriera)
            '.Parametri in uscita
            Public hp As DatiAnalisiBarriere
        End Class
    End Class
End Class
