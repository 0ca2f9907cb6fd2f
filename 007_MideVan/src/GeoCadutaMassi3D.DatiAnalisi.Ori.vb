Option Explicit On

Imports System.Collections.Generic
Imports System.Collections.ObjectModel

Partial Public NotInheritable Class GeoCadutaMassi3D

    Partial Public NotInheritable Class DatiAnalisi

        '''<summary>Dati originali: tutti i terreni (sola lettura; vuoto se non assegnati).</summary>
        Friend ReadOnly Property OriTerreni() As IList(Of GeoCadutaMassi2D.DatiTerreno)
            Get
                If m_ter Is Nothing Then Return New List(Of GeoCadutaMassi2D.DatiTerreno)()
                Return New ReadOnlyCollection(Of GeoCadutaMassi2D.DatiTerreno)(m_ter)
            End Get
        End Property

        '''<summary>Dati originali: tutti i punti di distacco (sola lettura; vuoto se non assegnati).</summary>
        Friend ReadOnly Property OriDisgaggi() As IList(Of DatiPuntoDisgaggio)
            Get
                If m_pud Is Nothing Then Return New List(Of DatiPuntoDisgaggio)()
                Return New ReadOnlyCollection(Of DatiPuntoDisgaggio)(m_pud)
            End Get
        End Property

    End Class

End Class
