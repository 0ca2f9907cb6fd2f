Option Explicit On

Imports System.Collections.Generic

Partial Public NotInheritable Class GeoCadutaMassi3D

    '''<summary>
    ''' Runout of the blocks grouped by release point (detachment niche): for every release point
    ''' the active trajectories started there, the point where each one ends, its horizontal
    ''' distance from the release point (from the nearest point of the release line for a
    ''' segment-type origin) and the statistics of those distances.
    '''</summary>
    Public NotInheritable Class DatiAnalisiPuntiDisgaggio
        Private m_pfin()() As G3dPunto = New G3dPunto()() {}
        Private m_dist()() As Double = New Double()() {}
        Private m_ind() As StatIndici = New StatIndici() {}

        Friend Sub New(ByVal dtr As DatiAnalisiTraiettorie, ByVal pud As IList(Of DatiPuntoDisgaggio))
            Calcola(dtr, pud)
        End Sub

        Friend Sub Calcola(ByVal dtr As DatiAnalisiTraiettorie, ByVal pud As IList(Of DatiPuntoDisgaggio))
            Dim n As Integer = If(pud Is Nothing, 0, pud.Count)
            Dim lpf(n - 1) As List(Of G3dPunto)
            Dim ldi(n - 1) As List(Of Double)
            For ip As Integer = 0 To n - 1
                lpf(ip) = New List(Of G3dPunto) : ldi(ip) = New List(Of Double)
            Next
            If dtr IsNot Nothing Then
                For itr As Integer = 0 To dtr.NumeroTraiettorie - 1
                    Dim tr As DatiTraiettoria = dtr(itr)
                    If tr Is Nothing OrElse tr.Disattiva OrElse tr.NumeroEventi <= 0 Then Continue For
                    Dim ip As Integer = tr.Masso.IndiceOrigine
                    If ip < 0 OrElse ip >= n Then Continue For
                    Dim pf As G3dPunto = tr(tr.NumeroEventi - 1).Punto
                    lpf(ip).Add(pf)
                    ldi(ip).Add(DistanzaOrizzontale(pud(ip), pf))
                Next
            End If
            ReDim m_pfin(n - 1) : ReDim m_dist(n - 1) : ReDim m_ind(n - 1)
            For ip As Integer = 0 To n - 1
                m_pfin(ip) = lpf(ip).ToArray()
                m_dist(ip) = ldi(ip).ToArray()
                m_ind(ip) = New StatIndici()
                m_ind(ip).Calcola(ldi(ip), 0, ldi(ip).Count - 1)
            Next
        End Sub

        '' Plan distance of p from the release point, or from the nearest point of the release line.
        Private Shared Function DistanzaOrizzontale(ByVal dpd As DatiPuntoDisgaggio, ByVal p As G3dPunto) As Double
            Dim ax As Double = dpd.Punto0.x, ay As Double = dpd.Punto0.y
            If dpd.Tipo = TipoOrigine.Segmento Then
                Dim bx As Double = dpd.Punto1.x - ax, by As Double = dpd.Punto1.y - ay
                Dim l2 As Double = bx * bx + by * by
                If l2 > 0 Then
                    Dim t As Double = ((p.x - ax) * bx + (p.y - ay) * by) / l2
                    t = Math.Max(0, Math.Min(1, t))
                    ax += t * bx : ay += t * by
                End If
            End If
            Return Math.Sqrt((p.x - ax) ^ 2 + (p.y - ay) ^ 2)
        End Function

        Public ReadOnly Property NumeroPunti() As Integer
            Get
                Return m_dist.Length
            End Get
        End Property

        '''<summary>Number of active trajectories started from release point ip.</summary>
        Default Public ReadOnly Property NumeroTraiettorie(ByVal ip As Integer) As Integer
            Get
                Return m_dist(ip).Length
            End Get
        End Property

        '''<summary>Point where trajectory k of release point ip ends (its last event).</summary>
        Public ReadOnly Property PuntoArrivo(ByVal ip As Integer, ByVal k As Integer) As G3dPunto
            Get
                Return m_pfin(ip)(k)
            End Get
        End Property

        '''<summary>Horizontal runout distance of trajectory k of release point ip.</summary>
        Public ReadOnly Property Distanza(ByVal ip As Integer, ByVal k As Integer) As Double
            Get
                Return m_dist(ip)(k)
            End Get
        End Property

        Public ReadOnly Property IndiciDistanza(ByVal ip As Integer) As StatIndici
            Get
                Return m_ind(ip)
            End Get
        End Property

        Public ReadOnly Property DistanzaMax(ByVal ip As Integer) As Double
            Get
                If m_dist(ip).Length = 0 Then Return 0
                Return m_ind(ip).IndiciPosizione.Massimo
            End Get
        End Property

        Public ReadOnly Property DistanzaMedia(ByVal ip As Integer) As Double
            Get
                If m_dist(ip).Length = 0 Then Return 0
                Return m_ind(ip).IndiciPosizione.MediaAritmetica
            End Get
        End Property

        '''<summary>Distance not exceeded by the share p (0..1) of the blocks of release point ip.</summary>
        Public Function DistanzaQuantile(ByVal ip As Integer, ByVal p As Double) As Double
            If m_dist(ip).Length = 0 Then Return 0
            Return m_ind(ip).Quantile(p)
        End Function
    End Class

    Partial Public NotInheritable Class DatiAnalisi
        Private m_ris_dpd As DatiAnalisiPuntiDisgaggio = Nothing

        '''<summary>
        ''' Risultato analisi: punti di distacco. Built from the trajectories on first use; Nothing
        ''' while there are no trajectory results.
        '''</summary>
        Public ReadOnly Property DatiPuntiDisgaggio() As DatiAnalisiPuntiDisgaggio
            Get
                If m_ris_dpd Is Nothing AndAlso m_ris_dt IsNot Nothing Then
                    m_ris_dpd = New DatiAnalisiPuntiDisgaggio(m_ris_dt, m_pud)
                End If
                Return m_ris_dpd
            End Get
        End Property
    End Class

End Class
