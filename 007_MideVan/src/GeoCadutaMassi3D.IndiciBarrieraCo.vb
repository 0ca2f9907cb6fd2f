Option Explicit On

Imports System.Collections.Generic

Partial Public NotInheritable Class GeoCadutaMassi3D

    ''' <summary>Reference to one event of one trajectory: trajectory index and event index.</summary>
    Friend Structure RifEventoTraiettoria
        Public Indice As Integer
        Public IndiceEvento As Integer
        Public Sub New(ByVal itr As Integer, ByVal ie As Integer)
            Indice = itr
            IndiceEvento = ie
        End Sub
    End Structure

    Partial Public NotInheritable Class DatiAnalisiBarriere

        ''' <summary>
        ''' Collisions with barrier ibar: etr gets every barrier event of an active trajectory
        ''' whose IndiceA is ibar (one entry per event), and itr_co the indices of the trajectories
        ''' involved, each once and in increasing order. A barrier of type Nullo collides with
        ''' nothing.
        ''' </summary>
        Private Sub IndiciBarrieraCo(ByVal dtr As DatiAnalisiTraiettorie, ByVal bar As IList(Of DatiBarriera), ByVal ibar As Integer, _
                                     ByRef itr_co() As Integer, ByRef etr As IList(Of RifEventoTraiettoria))
            Dim lst As New List(Of RifEventoTraiettoria)
            Dim trs As New SortedSet(Of Integer)
            If bar(ibar).Tipologia.Tipo <> TipoBarriera.Nullo Then
                For itr As Integer = 0 To dtr.NumeroTraiettorie - 1
                    If dtr(itr) Is Nothing OrElse dtr(itr).Disattiva Then Continue For
                    For ie As Integer = 0 To dtr(itr).NumeroEventi - 1
                        If dtr(itr)(ie).Tipo = TipoEvento.Barriera AndAlso dtr(itr)(ie).IndiceA = ibar Then
                            lst.Add(New RifEventoTraiettoria(itr, ie))
                            trs.Add(itr)
                        End If
                    Next
                Next
            End If
            itr_co = New Integer(trs.Count - 1) {}
            trs.CopyTo(itr_co)
            etr = lst
        End Sub

    End Class

End Class
