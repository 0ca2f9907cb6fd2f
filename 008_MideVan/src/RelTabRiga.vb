Option Strict On
Option Explicit On
Imports System.Xml


''' <summary>Riga di una relazione del tipo tabella</summary>
''' <remarks></remarks>
Public NotInheritable Class RelTabRiga
    Implements System.ICloneable, IXmlConvertibile

    ' vettore con le celle della riga
    Private m_cel As New SDaTVector(Of RelTabCella)()


    ''' <summary>
    ''' Nuova riga vuota
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
    End Sub

    ''' <summary>
    '''   Nuova riga accodata ad una tabella.<br/>
    '''   La nuova riga inizialmente e' vuota.
    ''' </summary>
    ''' <param name="tab">la tabella a cui aggiungere la riga</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal tab As RelETabella)
        ' The row is appended to tab while it still has no cells. A Nothing tab throws
        ' NullReferenceException.
        tab.Inserisci(Me)
    End Sub


    ''' <summary>
    '''   Numero celle in una riga.
    ''' </summary>
    ''' <value>numero celle</value>
    ''' <remarks></remarks>
    Public ReadOnly Property NumeroCelle() As Integer
        Get
            Return m_cel.Numero
        End Get
    End Property


    ''' <summary>
    '''   Contrariamente a NumeroCelle l'intervallo colonne tiene conto anche di possibili
    '''   celle che coprono piu' colonne. Per questo il risultato di intervallo colonne
    '''   e' sempre maggiore o uguale a NumeroCelle.
    ''' </summary>
    ''' <returns>intervallo colonne</returns>
    ''' <remarks></remarks>
    Public Function IntervalloColonne() As Integer
        ' Sum of the spans of all cells, and an empty row gives 0. With spans 2, 1 and 3 the
        ' result is 6 while NumeroCelle is 3.
        Dim colonne As Integer = 0

        For Each cel As RelTabCella In m_cel
            colonne += cel.IntervalloColonne
        Next

        Return colonne
    End Function


    Public Sub Inserisci(ByVal c As RelTabCella)
        m_cel.Aggiungi(c)
    End Sub

    Public Function Estrai() As RelTabCella
        ' Takes the last cell, at index Numero - 1. An empty row yields Nothing instead of an
        ' error.
        If m_cel.Numero > 0 Then
            Dim cel As RelTabCella
            cel = m_cel.Item(m_cel.Numero - 1)
            m_cel.Rimuovi()
            Return cel
        Else
            Return Nothing
        End If
    End Function

    Public Function Leggi(ByVal i As Integer) As RelTabCella
        ' An index outside 0 to Numero - 1 gives Nothing rather than throwing.
        If i < 0 Or i >= m_cel.Numero Then
            Return Nothing
        End If
        Return m_cel.Item(i)
    End Function

    Public Function EliminaInd(ByVal i As Integer) As Boolean
        ' Same range rule as Leggi. False tells the caller that nothing was removed.
        If i < 0 Or i >= m_cel.Numero Then
            Return False
        End If
        m_cel.Elimina(i)
        Return True
    End Function


    ''' <summary>
    '''   Fornisce la cella corrispondente alla colonna p.
    ''' </summary>
    ''' <param name="p">numero colonna</param>
    ''' <returns>la cella oppure Nothing se p e' fuori intervallo</returns>
    ''' <remarks></remarks>
    Public Function Cella(ByVal p As Integer) As RelTabCella
        Dim indcel As Integer = IndiceColonna(p)

        ' -1 covers both an empty row and a column past the last span.
        If indcel = -1 Then
            Return Nothing
        End If

        Return m_cel(indcel)
    End Function


    ''' <summary>
    '''   Cerca la cella che occupa una data colonna e ne fornisce l'indice.<br/>
    '''   Se la colonna e' fuori intervallo ritorna -1, se la cella corrispondente
    '''   alla colonna richiesta e' coperta da una cella precedente ritorna il'indice
    '''   di detta cella precedente.
    ''' </summary>
    ''' <param name="p">colonna</param>
    ''' <returns>indice della cella o -1</returns>
    ''' <remarks></remarks>
    Public Function IndiceColonna(ByVal p As Integer) As Integer
        If m_cel.Numero = 0 Then
            Return -1
        End If

        ' colfin is the first column after the cells seen so far. With spans 2, 1, 3: p = 0 or
        ' 1 gives 0, p = 2 gives 1, p = 3 to 5 give 2, and p = 6 gives -1.
        Dim colfin As Integer = 0, cel As RelTabCella, indice As Integer = 0

        For Each cel In m_cel
            colfin += cel.IntervalloColonne
            If colfin > p Then
                Exit For
            End If
            indice += 1
        Next

        ' The loop ran out before passing p, so p lies past the last column covered by the
        ' row.
        If colfin <= p Then
            Return -1
        End If

        Return indice
    End Function


    ''' <summary>
    '''   Verifica se la cella contenente la colonna p e' allineata all'inizio dell'intervallo
    '''   coperto da detta cella.
    ''' </summary>
    ''' <param name="p">intero</param>
    ''' <returns>vero se la colonna si trova all'inizio della cella</returns>
    ''' <remarks></remarks>
    Friend Function ColonnaAllineataInizio(ByVal p As Integer) As Boolean
        Dim cel As Integer = IndiceColonna(p)
        Dim aInt As Integer = 0, i As Integer

        If cel = -1 Then
            Return False
        End If

        ' aInt becomes the first column of the cell holding p. With spans 2, 1, 3, p = 3 gives
        ' aInt = 3 and True, while p = 4 gives False.
        For i = 0 To cel - 1
            aInt += m_cel(i).IntervalloColonne
        Next i
        If aInt = p Then
            Return True
        End If
        Return False
    End Function


    ''' <summary>
    '''   Verifica se la cella contenente la colonna p e' allineata alla fine dell'intervallo
    '''   coperto da detta cella.
    ''' </summary>
    ''' <param name="p">intero</param>
    ''' <returns>vero se la colonna si trova alla fine della cella</returns>
    ''' <remarks></remarks>
    Friend Function ColonnaAllineataFine(ByVal p As Integer) As Boolean
        Dim cel As Integer = IndiceColonna(p)
        Dim aInt As Integer = 0, i As Integer

        If cel = -1 Then
            Return False
        End If

        ' Here the holding cell is included, so aInt is one past its last column. With spans
        ' 2, 1, 3, p = 5 gives 6 = p + 1 and True.
        For i = 0 To cel
            aInt += m_cel(i).IntervalloColonne
        Next i
        If aInt = p + 1 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    '''   Crea una riga con un sottoinsieme delle celle della linea.<br/>
    '''   La nuova riga <b>non</b> e' collegata ad una eventuale tabella come avviene
    '''   per tutte le altre sorgenti di righe.
    ''' </summary>
    ''' <param name="i">indice di partenza delle celle</param>
    ''' <param name="n">numero celle</param>
    ''' <returns>la nuova riga o Nothing</returns>
    ''' <remarks></remarks>
    Friend Function SottoRigaInd(ByVal i As Integer, ByVal n As Integer) As RelTabRiga
        ' n must be positive and i + n at most Numero. For 3 cells, i = 1 and n = 2 is the
        ' widest slice starting at index 1.
        If n <= 0 Or i < 0 Or i + n > m_cel.Numero Then
            Return Nothing
        End If

        Dim rig As New RelTabRiga(), e As Integer
        For e = i To i + n - 1
            ' Cells go in as they are, with no Clone call, unlike in Clone.
            rig.Inserisci(m_cel(e))
        Next e

        Return rig
    End Function

    ''' <summary>
    '''   Crea un duplicato della relazione.
    ''' </summary>
    ''' <returns>il duplicato</returns>
    ''' <remarks></remarks>
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Me.Clone
    End Function
    Public Shadows Function Clone() As RelTabRiga
        ' Copia tutte le proprieta'
        Clone = CType(Me.MemberwiseClone, RelTabRiga)

        ' Copia il parziale
        Clone.m_cel = New SDaTVector(Of RelTabCella)(m_cel.Numero)
        ' MemberwiseClone copied only the reference to m_cel, so the clone gets a new vector
        ' and every cell is cloned into it. Without this step both rows would share one cell
        ' list.
        For i As Integer = 0 To m_cel.Numero - 1
            Clone.m_cel(i) = m_cel(i).Clone()
        Next i
    End Function


    ''' <summary>
    '''   Effettua il confronto con un'altra relazione.
    ''' </summary>
    ''' <param name="obj">oggetto con cui confrontarsi</param>
    ''' <returns>vero se l'oggetto e' uguale, falso altrimenti</returns>
    ''' <remarks></remarks>
    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        End If

        If Not TypeOf obj Is RelTabRiga Then
            Return False
        End If

        Dim codR As RelTabRiga = CType(obj, RelTabRiga), i As Integer

        ' Rows with different cell counts are unequal even when their spans add up to the same
        ' width.
        If m_cel.Numero <> codR.m_cel.Numero Then
            Return False
        End If

        ' Confronta gli elementi
        For i = 0 To m_cel.Numero - 1
            ' Cells are compared position by position, so the same cells in another order are
            ' unequal. Object.Equals also accepts Nothing entries.
            If Not Object.Equals(m_cel.Item(i), codR.m_cel.Item(i)) Then
                Return False
            End If
        Next i

        Return True
    End Function


    ''' <summary>
    '''   Effettua il confronto con un'altra relazione.
    ''' </summary>
    ''' <param name="a">un oggetto con cui confrontarsi</param>
    ''' <param name="b">l'altro oggetto con cui confrontarsi</param>
    ''' <returns>vero se i due oggetti sono uguali, falso altrimenti</returns>
    ''' <remarks></remarks>
    Public Shared Operator =(ByVal a As RelTabRiga, ByVal b As RelTabRiga) As Boolean
        ' A Nothing left operand is equal only to a Nothing right operand, so <> gives
        ' False for two Nothing rows.
        If a Is Nothing Then
            Return b Is Nothing
        End If
        Return a.Equals(b)
    End Operator


    ''' <summary>
    '''   Effettua il confronto con un'altra relazione.
    ''' </summary>
    ''' <param name="a">un oggetto con cui confrontarsi</param>
    ''' <param name="b">l'altro oggetto con cui confrontarsi</param>
    ''' <returns>vero se i due oggetti sono diversi, falso altrimenti</returns>
    ''' <remarks></remarks>
    Public Shared Operator <>(ByVal a As RelTabRiga, ByVal b As RelTabRiga) As Boolean
        Return Not (a = b)
    End Operator

    ''' <summary>
    '''   Converte l'oggetto in XML.
    ''' </summary>
    ''' <param name="wrt">il gestore del documento XML in output</param>
    ''' <param name="ns_uri"></param>
    ''' <remarks></remarks>
    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("RelTabRiga", ns_uri)
        ' The reader requires versione as the first attribute with the value exactly 1.0, so
        ' its place and value must stay in step with ConvertiDaXml.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_cel)
        wrt.WriteEndElement()
    End Sub

    ''' <summary>
    '''   Crea l'oggetto a partire da una configurazione data in XML.
    ''' </summary>
    ''' <param name="rdr">il gestore del documento XML in input</param>
    ''' <param name="ns_uri"></param>
    ''' <remarks></remarks>
    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        ' Legge l'elemento radice
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "RelTabRiga" Then
            Throw New ErrXmlConvNomeElementoException("RelTabRiga", rdr.LocalName)
        End If
        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("RelTabRiga", "versione")
        End If
        If rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException("RelTabRiga", rdr.Value)
        End If
        ' Back on the element, so Depth below is the element's own depth and not the
        ' attribute's.
        rdr.MoveToElement()
        Dim depth As Integer = rdr.Depth
        rdr.Read()
        ' An empty or self-closing element has no children, so the row keeps the cells it
        ' already had.
        If Not rdr.Depth > depth Then
            Return
        End If

        Do
            ' Whitespace, comments and other non-element nodes are skipped until the first
            ' child element.
            If rdr.NodeType = XmlNodeType.Element Then
                ' Legge gli elementi interni
                m_cel.Svuota()
                XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_cel)
                ' Esce dall'elemento
                XmlConv.XmlEsciDaElemento(rdr, depth)
                Return
            End If
            ' Legge il prossimo nodo
            rdr.Read()
        Loop While rdr.Depth > depth
    End Sub

End Class
