' Collects everything a DXFLettore read reports into one DXFDati object. Each override first calls
' the base implementation, then passes the received item to m_d. The header replaces Header, each
' table object is assigned to its matching table property, table records and blocks go through the
' Aggiungi methods of m_d, and entities go to m_d.Entities. The target must be set before reading
' begins, through the constructor or Dati, because every callback dereferences m_d. Only the
' single-argument entity callbacks are overridden; the overloads that also receive a DXFBlock keep
' the base behaviour.
Option Strict On
Option Explicit On
Imports MideVan.Dxf

''' <summary>
''' Lettore che carica tutte le tabelle e le entità in un oggetto DXFDati.
''' Si tratta dell'implementazione base di un lettore di file DXF.
''' Stanno sotto infatti lettori molto specializzati che trattano solo certe entità o certi dati
''' Può sempre essere utile tenerlo d'esempio per capire quali componenti vengono lette in sequenza.
''' </summary>
Public NotInheritable Class DXFLettoreDati
    Inherits DXFLettore
    ''' <summary>
    ''' Destination of every callback and the only state of the class; it can be replaced through
    ''' Dati, so a change during a read sends later items to the new object while earlier ones stay
    ''' in the old one.
    ''' </summary>
    Private m_d As DXFDati

    ''' <summary>
    ''' No null check is made here; a null d makes the first callback fail.
    ''' </summary>
    Public Sub New(ByVal d As DXFDati)
        MyBase.New()
        m_d = d
    End Sub
    Public Property Dati() As DXFDati
        Get
            Return m_d
        End Get
        Set(ByVal value As DXFDati)
            m_d = value
        End Set
    End Property

    ''' <summary>
    ''' The header is assigned, not merged, so if it is reported more than once only the last one
    ''' remains.
    ''' </summary>
    Protected Overrides Sub LettoHeader(ByVal h As DXFHeader)
        MyBase.LettoHeader(h)
        m_d.Header = h
    End Sub
    Protected Overrides Sub LettoBlockRecord(ByVal br As DXFBlockRecord)
        MyBase.LettoBlockRecord(br)
        m_d.AggiungiBlockRecord(br)
    End Sub
    ''' <summary>
    ''' Tables are assigned the same way: a second table of one kind replaces the first, while the
    ''' entries read inside it are still appended by the matching Letto overrides.
    ''' </summary>
    Protected Overrides Sub TrovataTableLType(ByVal t As DXFTable)
        MyBase.TrovataTableLType(t)
        m_d.TableLType = t
    End Sub
    Protected Overrides Sub TrovataTableLayer(ByVal t As DXFTable)
        MyBase.TrovataTableLayer(t)
        m_d.TableLayer = t
    End Sub
    Protected Overrides Sub TrovataTableStyle(ByVal t As DXFTable)
        MyBase.TrovataTableStyle(t)
        m_d.TableStyle = t
    End Sub
    Protected Overrides Sub TrovataTableDimStyle(ByVal t As DXFDimStyleTable)
        MyBase.TrovataTableDimStyle(t)
        m_d.TableDimStyle = t
    End Sub
    Protected Overrides Sub TrovataTableBlockRecord(ByVal t As DXFTable)
        MyBase.TrovataTableBlockRecord(t)
        m_d.TableBlockRecord = t
    End Sub
    Protected Overrides Sub LettoDimStyle(ByVal ds As DXFDimStyle)
        MyBase.LettoDimStyle(ds)
        m_d.AggiungiDimStyle(ds)
    End Sub
    Protected Overrides Sub LettoLayer(ByVal la As DXFLayer)
        MyBase.LettoLayer(la)
        m_d.AggiungiLayer(la)
    End Sub
    Protected Overrides Sub LettoLType(ByVal lt As DXFLType)
        MyBase.LettoLType(lt)
        m_d.AggiungiLType(lt)
    End Sub
    Protected Overrides Sub LettoStyle(ByVal st As DXFStyle)
        MyBase.LettoStyle(st)
        m_d.AggiungiStyle(st)
    End Sub
    Protected Overrides Sub LettoBlock(ByVal bl As DXFBlock)
        MyBase.LettoBlock(bl)
        m_d.AggiungiBlock(bl)
    End Sub

    ''' <summary>
    ''' The base call runs first, then the entity goes to its own Aggiungi method on m_d.Entities.
    ''' </summary>
    Protected Overrides Sub LettoEntLine(ByVal e As DXFEntLine)
        MyBase.LettoEntLine(e)
        m_d.Entities.AggiungiEntLine(e)
    End Sub
    Protected Overrides Sub LettoEntPoint(ByVal e As DXFEntPoint)
        MyBase.LettoEntPoint(e)
        m_d.Entities.AggiungiEntPoint(e)
    End Sub
    Protected Overrides Sub LettoEntCircle(ByVal e As DXFEntCircle)
        MyBase.LettoEntCircle(e)
        m_d.Entities.AggiungiEntCircle(e)
    End Sub
    Protected Overrides Sub LettoEntEllipse(ByVal e As DXFEntEllipse)
        MyBase.LettoEntEllipse(e)
        m_d.Entities.AggiungiEntEllipse(e)
    End Sub
    Protected Overrides Sub LettoEntText(ByVal e As DXFEntText)
        MyBase.LettoEntText(e)
        m_d.Entities.AggiungiEntText(e)
    End Sub
    Protected Overrides Sub LettoEntMText(ByVal e As DXFEntMText)
        MyBase.LettoEntMText(e)
        m_d.Entities.AggiungiEntMText(e)
    End Sub
    Protected Overrides Sub LettoEntSolid(ByVal e As DXFEntSolid)
        MyBase.LettoEntSolid(e)
        m_d.Entities.AggiungiEntSolid(e)
    End Sub
    Protected Overrides Sub LettoEntArc(ByVal e As DXFEntArc)
        MyBase.LettoEntArc(e)
        m_d.Entities.AggiungiEntArc(e)
    End Sub
    Protected Overrides Sub LettoEntInsert(ByVal e As DXFEntInsert)
        MyBase.LettoEntInsert(e)
        m_d.Entities.AggiungiEntInsert(e)
    End Sub
    Protected Overrides Sub LettoEntLWPolyline(ByVal e As DXFEntLWPolyline)
        MyBase.LettoEntLWPolyline(e)
        m_d.Entities.AggiungiEntLWPolyline(e)
    End Sub
    Protected Overrides Sub LettoEntPolyline(ByVal e As DXFEntPolyline)
        MyBase.LettoEntPolyline(e)
        m_d.Entities.AggiungiEntPolyline(e)
    End Sub
    Protected Overrides Sub LettoEntDimension(ByVal e As DXFEntDimension)
        MyBase.LettoEntDimension(e)
        m_d.Entities.AggiungiEntDimension(e)
    End Sub
End Class
