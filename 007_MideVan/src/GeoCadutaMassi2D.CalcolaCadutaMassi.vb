Option Explicit On
Option Strict On

Imports System.Collections.Generic

Partial Public NotInheritable Class GeoCadutaMassi2D

    ''' <summary>
    ''' The slope data the caller fills (soils, barriers, release points, profile, options), as in
    ''' GeoCadutaMassi3D; the analysis runs on a snapshot of them.
    ''' </summary>
    Public Sub New()
        m_ter = New List(Of DatiTerreno)
        m_bar = New List(Of DatiBarriera)
        m_pud = New List(Of DatiPuntoDisgaggio)
        m_dpr = New DatiProfilo
        m_opz = New OpzioniCalcolo
    End Sub

    Public Property Profilo() As DatiProfilo
        Get
            Return m_dpr
        End Get
        Set(ByVal value As DatiProfilo)
            m_dpr = value
        End Set
    End Property

    Public ReadOnly Property OpzioniDiCalcolo() As OpzioniCalcolo
        Get
            Return m_opz
        End Get
    End Property

    Public Sub AggiungiTerreno(ByVal dt As DatiTerreno)
        m_ter.Add(dt)
    End Sub

    Public Sub AggiungiBarriera(ByVal db As DatiBarriera)
        m_bar.Add(db)
    End Sub

    Public Sub AggiungiPuntoDisgaggio(ByVal dp As DatiPuntoDisgaggio)
        m_pud.Add(dp)
    End Sub

    ''' <summary>
    ''' Runs the profile geometry, then the trajectories from every release point, and returns the
    ''' analysis that the CtrMas2* controls take (MasDati); barriers, sections and segments are left
    ''' to DatiAnalisi.CalcolaBarriere, CalcolaSezioni and CalcolaSegmenti. Returns Nothing when a
    ''' step fails; the reasons go to erras.
    ''' </summary>
    Public Function CalcolaCadutaMassi(ByVal erras As IErrAscoltatore) As DatiAnalisi
        Dim ter As New List(Of DatiTerreno)(m_ter)
        Dim bar As New List(Of DatiBarriera)(m_bar)
        Dim pud As New List(Of DatiPuntoDisgaggio)(m_pud)
        Dim dg As New DatiAnalisiGeometria()
        If Not dg.Calcola(ter, bar, pud, m_dpr, m_opz, erras) Then Return Nothing
        Dim dt As New DatiAnalisiTraiettorie()
        If Not dt.Calcola(ter, bar, pud, m_dpr, dg, m_opz, erras) Then Return Nothing
        Return New DatiAnalisi(ter, bar, pud, m_dpr, m_opz, dg, dt)
    End Function

End Class
