Option Strict On
Option Explicit On
Imports System.Collections.Generic
Imports System.Drawing
Imports MideVan.Dxf

''' <summary>
''' Classe per la lettura veloce dei layer. Trova tutte le tabelle layer dichiarate nel file,
''' e le carica in una lista di layer. Permette di accedere ai parametri dei layer tramite un indice:
''' restituisce numero, nomi, colore, tipo linea e un oggetto DXFLayer selezionabile con l'indice
''' </summary>
Public NotInheritable Class DXFLettoreLivelli
    Inherits DXFLettore
    ''' <summary>
    ''' Layers are kept in reading order; same-named layers and repeated layer tables are all
    ''' appended, never merged.
    ''' </summary>
    Private m_dl As List(Of Dxf.DXFLayer)
    Public Sub New()
        MyBase.New()
        m_dl = New List(Of Dxf.DXFLayer)
    End Sub

    Public ReadOnly Property Numero() As Integer
        Get
            Return m_dl.Count
        End Get
    End Property
    ''' <summary>
    ''' Default property, so lettore(i) gives the name. An i outside 0 to Numero - 1 throws
    ''' ArgumentOutOfRangeException here and in the other indexed properties.
    ''' </summary>
    Default Public ReadOnly Property Nome(ByVal i As Integer) As String
        Get
            Return m_dl.Item(i).Name
        End Get
    End Property
    Public ReadOnly Property Colore(ByVal i As Integer) As Color
        Get
            Return Dxf.ColoreACI(m_dl.Item(i).Color)
        End Get
    End Property
    Public ReadOnly Property TipoLinea(ByVal i As Integer) As String
        Get
            Return m_dl.Item(i).LineType
        End Get
    End Property
    Public ReadOnly Property Dati(ByVal i As Integer) As DXFLayer
        Get
            Return m_dl.Item(i)
        End Get
    End Property
    ''' <summary>
    ''' Needed before reusing the reader on another file, otherwise layers accumulate across
    ''' reads.
    ''' </summary>
    Public Sub Svuota()
        m_dl.Clear()
    End Sub

    Protected Overrides Sub LettoLayer(ByVal la As Dxf.DXFLayer)
        MyBase.LettoLayer(la)
        m_dl.Add(la)
    End Sub

End Class
