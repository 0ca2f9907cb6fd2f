Option Explicit On

Imports System.Collections.Generic

Partial Public NotInheritable Class GeoCadutaMassi3D

    ''' <summary>
    ''' Runs the analysis on a snapshot of the current data: first the slope geometry, then the
    ''' trajectories from every release point. Barriers, sections and triangles are left to
    ''' DatiAnalisi.CalcolaBarriere, CalcolaSezioni and CalcolaTriangoli. Returns Nothing when a
    ''' step fails; the reasons go to erras.
    ''' </summary>
    Public Function CalcolaCadutaMassi(ByVal erras As IErrAscoltatore) As DatiAnalisi
        Dim ter As New List(Of GeoCadutaMassi2D.DatiTerreno)(m_ter)
        Dim bar As New List(Of DatiBarriera)(m_bar)
        Dim pud As New List(Of DatiPuntoDisgaggio)(m_pud)
        Dim dg As New DatiAnalisiGeometria()
        If Not dg.Calcola(ter, bar, pud, m_dpr, m_opz, erras) Then Return Nothing
        Dim dt As New DatiAnalisiTraiettorie()
        If Not dt.Calcola(ter, bar, pud, m_dpr, dg, m_opz, erras) Then Return Nothing
        Return New DatiAnalisi(ter, bar, pud, m_dpr, m_opz, dg, dt)
    End Function

End Class
