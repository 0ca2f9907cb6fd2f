Partial Public Module Geo

    ''' <summary>
    ''' Divide il segmento p0-p1 nei tratti in cui attraversa strati e falde del sondaggio so.
    ''' Ogni elemento è un punto del segmento (Ele1, dal p0 al p1) con l'indice dello strato (Ele2)
    ''' e della falda (Ele3) del tratto che da lì inizia; l'ultimo elemento è p1, con i dati del
    ''' tratto che vi termina. -1 indica l'assenza di strato o di falda.
    ''' </summary>
    Public Function IntersecaSondaggio(ByVal so As IGeoSondaggioVerticale, ByVal p0 As G3dPunto, ByVal p1 As G3dPunto) As GenTernaStr(Of G3dPunto, Integer, Integer)()
        Dim ts As New List(Of Double) From {0.0, 1.0}
        Dim dz As Double = p1.z - p0.z
        If dz <> 0.0 Then
            Dim quote As New List(Of Double)
            Dim z0 As Double, z1 As Double
            For i As Integer = 0 To so.NumeroStrati - 1
                so.ZStratoInd(i, z0, z1)
                quote.Add(z0) : quote.Add(z1)
            Next
            For i As Integer = 0 To so.NumeroFalde - 1
                so.ZFaldaInd(i, z0, z1)
                quote.Add(z0) : quote.Add(z1)
            Next
            For Each z As Double In quote
                Dim t As Double = (z - p0.z) / dz
                If t > 0.0 AndAlso t < 1.0 Then ts.Add(t)
            Next
        End If
        ts.Sort()
        Dim res As New List(Of GenTernaStr(Of G3dPunto, Integer, Integer))
        For k As Integer = 0 To ts.Count - 1
            If k > 0 AndAlso ts(k) - ts(k - 1) < 0.000000001 Then Continue For
            Dim p As G3dPunto = G3d.PuntoMedio(p0, p1, ts(k))
            ' I dati sono quelli del tratto che inizia nel punto (per l'ultimo, di quello che vi termina).
            Dim tm As Double
            If k < ts.Count - 1 Then tm = 0.5 * (ts(k) + ts(k + 1)) Else tm = ts(k)
            Dim zm As Double = p0.z + tm * dz
            res.Add(New GenTernaStr(Of G3dPunto, Integer, Integer)(p, IndiceStratoQuota(so, zm), IndiceFaldaQuota(so, zm)))
        Next
        Return res.ToArray()
    End Function

End Module
