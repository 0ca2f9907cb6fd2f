Partial Public NotInheritable Class GeoCadutaMassi3D
    Partial Public NotInheritable Class DatiAnalisiBarriere
        ''' <summary>Dati condivisi dai calcoli in parallelo delle barriere (come DatiCondivisi nel caso 2D).</summary>
        Partial Friend Class DatiCondivisi
            '.Parametri in ingresso
            Public Traiettorie As DatiAnalisiTraiettorie
            Public Barriere As IList(Of DatiBarriera)
            '.Parametri in uscita
            Public Risultato As DatiAnalisiBarriere
        End Class
    End Class
End Class
