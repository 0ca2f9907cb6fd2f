Imports System.IO
Imports System.Xml

#Region "SDa_TVector"

''' <summary>
''' specializzazione di <see cref="T:SDaTVector`1"/> per <c>Double</c>
''' </summary>
<Serializable()> _
Public Class SDaVetDouble
    Inherits SDaTVector(Of Double)
    Implements ICloneable, IXmlConvertibile, IBinConvertibile

    ''' <summary>
    ''' All shown loops, comparisons and conversions work on the first Numero cells only.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal n As Integer)
        MyBase.New(n)
    End Sub

    Public Sub New(ByVal v() As Double, ByVal i As Integer, ByVal n As Integer)
        MyBase.New(v, i, n)
    End Sub

    Public Sub New(ByVal v As SDaVetDouble, ByVal i As Integer, ByVal n As Integer)
        MyBase.New(v, i, n)
    End Sub

    ''' <summary>
    ''' calcola il massimo sull'intero vettore
    ''' </summary>
    ''' <returns>
    ''' il massimo
    ''' </returns>
    Public Overloads Function Max() As Double
        Return Max(Intervallo(Me))

    End Function

    ''' <summary>
    ''' calcola il massimo su un sottointervallo
    ''' </summary>
    ''' <param name="sel">
    ''' il sottointervallo di <see cref="T:SDaQGrid`1"/> su cui effettuare la ricerca, come <see cref="T:SDaVetSelezione"/>: 
    ''' l'indice <c>sel.Indice</c> corrisponde alla riga di inizio, il numero <c>sel.Numero</c> al numero di righe 
    ''' interessate (supponendo che ogni colonna abbia un numero di elementi pari al numero di righe)
    ''' </param>
    Public Overloads Function Max(ByVal sel As SDaVetSelezione) As Double
        Dim ll, i As Integer
        ' The element at sel.Indice seeds the result, so the selection must hold at least one
        ' element. With Numero 0 the loop does not run and that element is still returned.
        Max = Me(sel.Indice)
        ' This is the last index of the selection, inclusive: Indice 2 and Numero 3 give 4, so
        ' cells 2, 3 and 4 are scanned.
        ll = sel.Indice + sel.Numero - 1
        For i = sel.Indice + 1 To ll
            ' Math.Max returns NaN when either argument is NaN, so one NaN anywhere in the
            ' range makes the result NaN. The overload that also returns an index uses a
            ' strict comparison and does not behave this way.
            Max = Math.Max(Max, Me(i))
        Next
    End Function

    ''' <summary>
    ''' calcola il minimo su tutto il vettore
    ''' </summary>
    ''' <returns>
    ''' il minimo
    ''' </returns>
    Public Overloads Function Min() As Double
        Return Min(Intervallo(Me))
    End Function

    ''' <summary>
    ''' calcola il minimo su un sottointervallo
    ''' </summary>
    ''' <param name="sel">
    ''' il sottointervallo di <see cref="T:SDaQGrid`1"/> su cui effettuare la ricerca, come <see cref="T:SDaVetSelezione"/>: 
    ''' l'indice <c>sel.Indice</c> corrisponde alla riga di inizio, il numero <c>sel.Numero</c> al numero di righe 
    ''' interessate (supponendo che ogni colonna abbia un numero di elementi pari al numero di righe)
    ''' </param>
    Public Overloads Function Min(ByVal sel As SDaVetSelezione) As Double
        Dim ll, i As Integer
        Min = Me(sel.Indice)
        ll = sel.Indice + sel.Numero - 1
        For i = sel.Indice + 1 To ll
            ' Math.Min returns NaN when either argument is NaN, so one NaN in the range makes
            ' the result NaN.
            Min = Math.Min(Min, Me(i))
        Next
    End Function


    ''' <summary>
    ''' calcola minimo e massimo del vettore
    ''' </summary>
    Public Overloads Sub MinMax(ByRef emin As Double, ByRef emax As Double)
        MinMax(Intervallo(Me), emin, emax)
    End Sub

    ''' <summary>
    ''' calcola minimo e massimo su un sottointervallo di <see cref="T:SDaVetR4"/>
    ''' </summary>
    ''' <param name="sel">
    ''' il sottointervallo su cui effettuare la ricerca, come <see cref="T:SDaVetSelezione"/>: 
    ''' l'indice <c>sel.Indice</c> corrisponde all'elemento di inizio, il numero <c>sel.Numero</c> al numero di elementi 
    ''' interessati
    ''' </param>
    ''' <param name="emin">
    ''' valore minimo sul sottointervallo
    ''' </param>
    ''' <param name="emax">
    ''' valore massimo sul sottointervallo
    ''' </param>
    Public Overloads Sub MinMax(ByVal sel As SDaVetSelezione, ByRef emin As Double, ByRef emax As Double)
        Dim ll, i As Integer
        ' Both bounds are seeded from the same element, so the selection must hold at least
        ' one element.
        emin = Me(sel.Indice)
        emax = Me(sel.Indice)
        ll = sel.Indice + sel.Numero - 1
        For i = sel.Indice + 1 To ll
            ' With Math.Min and Math.Max, a single NaN in the range turns both emin and emax
            ' into NaN.
            emin = Math.Min(emin, Me(i))
            emax = Math.Max(emax, Me(i))
        Next
    End Sub

    ''' <summary>
    ''' cerca il  massimo (sull'intervallo <c>0,Numero-1</c>)
    ''' </summary>
    ''' <param name="imax">
    ''' l'indice della cella contenente il massimo in caso di ricerca positiva, altrimenti Numero
    ''' </param>
    ''' <returns>
    ''' il massimo
    ''' </returns>
    Public Overloads Function Max(ByRef imax As Integer) As Double
        Return Max(Intervallo(Me), imax)
    End Function

    ''' <summary>
    ''' cerca il  massimo (su un sottointervallo di <see cref="T:SDaVetR4"/>)
    ''' </summary>
    ''' <param name="sel">
    ''' il sottointervallo su cui effettuare la ricerca, come <see cref="T:SDaVetSelezione"/>: 
    ''' l'indice <c>sel.Indice</c> corrisponde all'elemento di inizio, il numero <c>sel.Numero</c> al numero di elementi 
    ''' interessati
    ''' </param>
    ''' <param name="imax">
    ''' l'indice del massimo in caso di ricerca positiva, altrimenti <c>-1</c>
    ''' </param>
    ''' <returns>
    ''' il massimo
    ''' </returns>
    Public Overloads Function Max(ByVal sel As SDaVetSelezione, ByRef imax As Integer) As Double
        Dim ll, i As Integer
        Max = Me(sel.Indice)
        imax = sel.Indice
        ll = sel.Indice + sel.Numero - 1
        For i = sel.Indice + 1 To ll
            ' The strict comparison keeps the first of equal maxima: values 3, 7, 7 from index
            ' 0 give imax 1. A NaN fails every comparison, so it is skipped unless it is the
            ' seed. In that case NaN is returned with imax = sel.Indice.
            If Max < Me(i) Then
                Max = Me(i)
                imax = i
            End If
        Next
    End Function


    ''' <summary>
    ''' cerca il  minimo 
    ''' </summary>
    ''' <param name="imin">
    ''' L'indice della cella contenente il minimo in caso di ricerca positiva, altrimenti <c>-1</c>
    ''' </param>
    Public Overloads Function Min(ByRef imin As Integer) As Double
        Return Min(Intervallo(Me), imin)
    End Function

    ''' <summary>
    ''' cerca il  minimo su un sottointervallo di <see cref="T:SDaVetR4"/>
    ''' </summary>
    ''' <param name="sel">
    ''' il sottointervallo su cui effettuare la ricerca, come <see cref="T:SDaVetSelezione"/>: 
    ''' l'indice <c>sel.Indice</c> corrisponde all'elemento di inizio, il numero <c>sel.Numero</c> al numero di elementi 
    ''' interessati
    ''' </param>
    ''' <param name="imin">
    ''' l'indice del minimo in caso di ricerca positiva, altrimenti <c>-1</c>
    ''' </param>
    Public Overloads Function Min(ByVal sel As SDaVetSelezione, ByRef imin As Integer) As Double
        Dim ll, i As Integer
        Min = Me(sel.Indice)
        imin = sel.Indice
        ll = sel.Indice + sel.Numero - 1
        For i = sel.Indice + 1 To ll
            ' The strict comparison keeps the first of equal minima: values 4, 2, 2 from index
            ' 0 give imin 1. A NaN is skipped unless it is the seed.
            If Min > Me(i) Then
                Min = Me(i)
                imin = i
            End If
        Next
    End Function

    ''' <summary>
    ''' calcola minimo e massimo del vettore
    ''' </summary>
    Public Overloads Sub MinMax(ByRef emin As Double, ByRef emax As Double, ByRef imin As Integer, ByRef imax As Integer)
        MinMax(Intervallo(Me), emin, emax, imin, imax)
    End Sub

    ''' <summary>
    ''' calcola minimo e massimo su un sottointervallo di <see cref="T:SDaVetR4"/>
    ''' </summary>
    ''' <param name="sel">
    ''' il sottointervallo su cui effettuare la ricerca, come <see cref="T:SDaVetSelezione"/>: 
    ''' l'indice <c>sel.Indice</c> corrisponde all'elemento di inizio, il numero <c>sel.Numero</c> al numero di elementi 
    ''' interessati
    ''' </param>
    ''' <param name="emin">
    ''' valore minimo sul sottointervallo
    ''' </param>
    ''' <param name="emax">
    ''' valore massimo sul sottointervallo
    ''' </param>
    ''' <param name="imin">
    ''' indice dell'elemento di valore minimo
    ''' </param>
    ''' <param name="imax">
    ''' indice dell'elemento di valore massimo
    ''' </param>
    Public Overloads Sub MinMax(ByVal sel As SDaVetSelezione, ByRef emin As Double, ByRef emax As Double, ByRef imin As Integer, ByRef imax As Integer)
        Dim ll, i As Integer
        emin = Me(sel.Indice)
        emax = Me(sel.Indice)
        imin = sel.Indice
        imax = sel.Indice
        ll = sel.Indice + sel.Numero - 1
        For i = sel.Indice + 1 To ll
            ' Strict comparisons keep the earliest index among equal extremes: values 5, 1, 9,
            ' 1, 9 from index 0 give imin 1 and imax 2.
            If emax < Me(i) Then
                emax = Me(i)
                imax = i
            End If
            If emin > Me(i) Then
                emin = Me(i)
                imin = i
            End If
        Next
    End Sub

    ''' <summary>
    ''' ordina il vettore in senso crescente con un algoritmo di Heapsort
    ''' </summary>
    Public Sub OrdCrescente()
        ' implementa l'algoritmo heapsort
        VetOrdinaCrescente(Of Double)(Buffer.Valori, Numero)
    End Sub

    ''' <summary>
    ''' ordina il vettore in senso decrescente con un algoritmo di Heapsort
    ''' </summary>
    Public Sub OrdDecrescente()
        ' implementa l'algoritmo heapsort
        VetOrdinaDecrescente(Of Double)(Buffer.Valori, Numero)
    End Sub

    ''' <summary>
    ''' verifica se il vettore è in ordine, e in caso positivo, elimina eventuali elementi doppi; 
    ''' non fa niente se il vettore non è in ordine (crescente), e ritorna il numero di elementi eliminati  
    ''' </summary>
    Public Function OrdEliminaDoppi() As Integer
        Return VetEliminaDoppi(Of Double)(Buffer, 0, Numero)
    End Function

    ''' <summary>
    ''' elimina gli elementi successivi che presentano differenze inferiori a un limite massimo
    ''' </summary>
    Public Sub OrdDeltaMax(ByVal dmax As Double)
        Dim i, j As Integer
        ' primi elementi negativi (che hanno anche valori minori di -dmax)
        i = Numero
        j = Numero
        ' The first call starts at index 0 with the flag True. Numero is then set from i
        ' before the second call, which starts at index i while j still holds the count from
        ' before the first call.
        VetDeltaMax(Buffer.Valori, i, 0, dmax, True)
        'indice del primo elemento positivo calcolato da quelli negativi
        Numero = i
        VetDeltaMax(Buffer.Valori, j, i, dmax, False)

    End Sub

    ''' <summary>
    ''' inserisce un elemento nel vettore ordinato in suo
    ''' </summary>
    ''' <param name="v">
    ''' il valore da aggiungere nel vettore
    ''' </param>
    ''' <param name="perdoppi">
    ''' flag che indica che è permessa la duplicazione dell'elemento, 
    ''' altrimenti, la chiamata non determina nessun inserimento
    ''' </param>
    Public Sub OrdInserisci(ByVal v As Double, ByVal perdoppi As Boolean)
        VetInserisci(Of Double)(Buffer, v, perdoppi)
       
    End Sub

    ''' <summary>
    ''' cerca un elemento in un vettore ordinato senza elementi doppi
    ''' </summary>
    ''' <param name="v">
    ''' il valore cercato 
    ''' </param>
    ''' <returns>
    ''' l'indice della cella contenente <paramref name="v"/> in caso di ricerca positiva, altrimenti <see cref="P:Numero"/>
    ''' </returns>
    Public Function OrdTrova(ByVal v As Double) As Integer
        Return VetTrova(Of Double)(Buffer, v)
    End Function

    ''' <summary>
    ''' cerca un intervallo contenente un elemento in un vettore ordinato
    ''' </summary>
    ''' <param name="v">
    ''' il valore cercato 
    ''' </param>
    ''' <param name="i0">
    ''' indice minimo: in caso di ricerca positiva, contiene l'indice dell'elemento presente a sinistra di
    ''' <paramref name="v"/>, in caso negativo contiene l'indice dell'elemento successivo immediatamente maggiore di <paramref name="v"/>
    ''' oppure Numero nel caso che <paramref name="v"/> sia maggiore di tutti gli elementi.
    ''' </param>
    ''' <param name="i1">
    ''' indice massimo: in caso di ricerca positiva, contiene l'indice dell'elemento presente a destra di
    ''' <paramref name="v"/>, in caso negativo contiene l'indice dell'elemento successivo immediatamente maggiore di <paramref name="v"/>
    ''' oppure Numero nel caso che <paramref name="v"/> sia maggiore di tutti gli elementi.
    ''' </param>
    ''' <returns>
    ''' True nel caso <paramref name="v"/> sia contenuto nell'intervallo <paramref name="i0"/>, <paramref name="i1"/>
    ''' </returns>
    Public Function OrdTrovaIntervallo(ByVal v As Double, ByRef i0 As Integer, ByRef i1 As Integer) As Boolean
        Return VetTrovaIntervallo(Of Double)(Buffer, v, i0, i1)
    End Function

    ''' <summary>
    ''' trova gli elementi uguali o minori al valore indicato, in un vettore ordinato crescente, 
    ''' senza elementi doppi; li elimina dal vettore e ritorna
    ''' il nuovo numero di elementi  
    ''' </summary>
    ''' <returns>
    ''' il numero di elementi presenti nell'intervallo risultante, ovvero il numero di elementi non eliminati
    ''' </returns>
    Public Function EliminaMinori(ByVal vmin As Double) As Integer
        Return VetEliminaMinori(Of Double)(Buffer, 0, Numero, vmin)
    End Function

    ''' <summary>
    ''' trova gli elementi uguali o maggiori al valore indicato, in un vettore ordinato crescente, 
    ''' senza elementi doppi; li elimina dal vettore e ritorna
    ''' il nuovo numero di elementi  
    ''' </summary>
    ''' <returns>
    ''' il numero di elementi presenti nell'intervallo risultante, ovvero il numero di elementi non eliminati
    ''' </returns>
    Public Function EliminaMaggiori(ByVal vmax As Double) As Integer
        Return VetEliminaMaggiori(Of Double)(Buffer, 0, Numero, vmax)
    End Function


    ''' <summary>
    ''' differenza prossimo-corrente; nel caso che sia <c>i &gt;= Numero-1</c> 
    ''' ritorna <c>0.0</c> se non definito <see cref="M:SDeltaSucc"/>
    ''' </summary>
    Public Function DeltaSucc(ByVal i As Integer) As Double
        ' This guard also covers every index past the end. With fewer than two elements, every
        ' i from -1 upwards returns 0.0.
        If i >= Numero - 1 Then Return 0.0
        Return Me(i + 1) - Me(i)
    End Function

    ''' <summary>
    ''' differenza corrente-precedente; nel caso che sia <c>i &lt;= 0</c> 
    ''' ritorna <c>0.0</c> se non definito <see cref="M:SDeltaPrec"/>
    ''' </summary>
    Public Function DeltaPrec(ByVal i As Integer) As Double
        ' Only the lower end is guarded, so i must be below Numero.
        If i <= 0 Then Return 0.0
        Return Me(i) - Me(i - 1)
    End Function

    ''' <summary>
    ''' differenza prossimo-precedente; nel caso che sia <c>i&lt;=0</c> 
    ''' o <c>i &gt;= Numero-1</c> ritorna <c>0</c> se non definito <see cref="M:SDeltaMedio"/>
    ''' </summary>
    Public Function DeltaMedio(ByVal i As Integer) As Double

        ' At an inner index this equals Me(i+1) - Me(i-1), the full span, not half of it:
        ' values 1, 4, 9 at i = 1 give 3 + 5 = 8. At either end only one term remains, e.g. 3
        ' at i = 0.
        Return DeltaPrec(i) + DeltaSucc(i)

    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then Return False
        ' verifica se obj sia dello stesso tipo
        If Not TypeOf obj Is SDaVetDouble Then Return False

        Dim v2 As SDaVetDouble = CType(obj, SDaVetDouble)

        If Me.Numero <> v2.Numero Then Return False

        For i = 0 To Me.Numero - 1
            ' Only the first Numero cells are compared. Since NaN <> NaN is True, a vector
            ' holding a NaN is never equal to another vector, not even to itself. 0.0 and -0.0
            ' compare equal.
            If Me(i) <> v2(i) Then Return False
        Next
        Return True
    End Function
    Public Shared Operator =(ByVal a As SDaVetDouble, ByVal b As SDaVetDouble) As Boolean
        ' A Nothing left operand is equal only to a Nothing right operand, so Nothing = Nothing
        ' is True and Nothing <> Nothing is False.
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator

    Public Shared Operator <>(ByVal a As SDaVetDouble, ByVal b As SDaVetDouble) As Boolean
        Return Not (a = b)
    End Operator

    Protected Overridable Function CloneMe() As Object Implements System.ICloneable.Clone
        ' ICloneable.Clone is routed to the typed Clone so both return the same kind of copy.
        ' Clone is Shadows, not Overrides, so a call through a base-class reference does not
        ' reach it.
        Return Clone()
    End Function

    ''' <summary>
    ''' Clona l'oggetto copiando l'intero buffer dei valori (non solo quelli presenti)
    ''' </summary>
    ''' <returns>
    ''' Clona l'oggetto copiando l'intero buffer dei valori (non solo quelli presenti)
    ''' </returns>
    Public Shadows Function Clone() As SDaVetDouble
        Return New SDaVetDouble(Me, 0, Numero)
    End Function

    ''' <summary>
    ''' versione per conversione binaria senza intestazione mondo is 
    ''' </summary>
    Public Overridable Sub ConvertiInBin(ByVal wrt As IO.BinaryWriter) Implements IBinConvertibile.ConvertiInBin
        ' Binary layout: Int16 version (1), Int32 count, then count Doubles of 8 bytes each.
        ' Three values take 2 + 4 + 24 = 30 bytes.
        wrt.Write(CShort(1))
        wrt.Write(Numero)
        For i = 0 To Numero - 1
            wrt.Write(Me(i))
        Next
    End Sub

    ''' <summary>
    ''' versione per conversione binaria senza intestazione mondo is 
    ''' </summary>
    Public Overridable Sub ConvertiDaBin(ByVal rdr As IO.BinaryReader) Implements IBinConvertibile.ConvertiDaBin
        Dim v As Short
        v = rdr.ReadInt16
        ' Only version 1 is accepted; any other value stops the read before Numero is touched.
        If v <> 1 Then Throw New ErrBinConvVersioneException(v)
        ' Numero is set from the stream before the values are read. If the stream is too
        ' short, BinaryReader throws EndOfStreamException partway, leaving the new count with
        ' only part of the values replaced.
        Numero = rdr.ReadInt32
        For i = 0 To Numero - 1
            Me(i) = rdr.ReadDouble
        Next
    End Sub


    ''' <summary>
    ''' versione con richiamo diretto di <see cref="T:XmlTextWriter"/>
    ''' </summary>
    ''' <param name="wrt">
    ''' deve essere impostato lo stato <c>WriteState.Content</c>
    ''' eventualmente posizionandosi in un tag con <see cref="M:XmlTextWriter.WriteSartElement"/> 
    ''' prima della chiamata.
    ''' </param>
    Public Overridable Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml

        wrt.WriteStartElement(NomeElementoXml(""), ns_uri)
        ' The reader relies on this attribute order. Writing versione, then nv, then
        ' v0..v(n-1) is part of the format; for three values the element carries
        ' versione="1.0" nv="3" v0 v1 v2.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("nv", ns_uri, XmlConvert.ToString(Numero))
        For i = 0 To Numero - 1
            ' XmlConvert formats culture-invariantly, so a decimal point is always '.',
            ' whatever the thread culture.
            wrt.WriteAttributeString(String.Format("v{0}", i), ns_uri, XmlConvert.ToString(Me(i)))
        Next

        wrt.WriteEndElement()


    End Sub


    ''' <summary>
    ''' deve essere impostato lo stato <c>WriteState.Content</c>
    ''' eventualmente posizionandosi in un tag con <see cref="M:XmlTextWriter.WriteSartElement"/>
    ''' prima della chiamata.
    ''' </summary>
    Public Overridable Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        Dim i, n As Integer
        ' This literal must match the name written by NomeElementoXml(""). XML names are
        ' case-sensitive, so any other spelling is rejected.
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "SDaVetDouble" Then Throw New ErrXmlConvNomeElementoException("SDaVetDouble", rdr.LocalName)
        ' Attributes are read by position, not looked up by name. The order written by
        ' ConvertiInXml (versione, nv, v0, v1, ...) must be kept, and only LocalName is
        ' compared, so the namespace prefix does not matter.
        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("SDaVetDouble", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("SDaVetDouble", rdr.Value)
        If Not rdr.MoveToNextAttribute() OrElse rdr.LocalName <> "nv" Then Throw New ErrXmlConvAttributoMancanteException("SDaVetDouble", "nv")
        n = XmlConvert.ToInt32(rdr.Value)
        ' Numero is changed before any value is parsed. If a vi attribute is missing or
        ' malformed, the exception leaves the new count with only the earlier cells
        ' overwritten.
        Numero = n
        For i = 0 To n - 1
            ' Each vi must follow in sequence: v0 then v1 and so on. Any attributes after
            ' v{n-1} are never read.
            If Not rdr.MoveToNextAttribute() OrElse rdr.LocalName <> String.Format("v{0}", i) Then Throw New ErrXmlConvAttributoMancanteException("SDaVetDouble", String.Format("v{0}", i))
            Me(i) = XmlConvert.ToDouble(rdr.Value)
        Next

        rdr.Skip()
    End Sub

    ''' <summary>
    ''' restituisce il nome dell'elemento da usare nella formattazione XML
    ''' </summary>
    ''' <param name="ns_prefix">Il prefisso utilizzato per il namespace uri</param>
    ''' <returns>il nome dell'elemento da usare nella formattazione XML</returns>
    Public Overloads Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then Return "SDaVetDouble" Else Return String.Concat(ns_prefix, ":", "SDaVetDouble")
    End Function
End Class

''' <summary>
''' specializzazione di <see cref="T:SDaTVector`1"/> per <c>Integer</c>
''' </summary>
<Serializable()> _
Public Class SdaVetInteri
    Inherits SDaTVector(Of Integer)
    Implements ICloneable, IXmlConvertibile, IBinConvertibile

    Public Sub New()
        MyBase.New()
    End Sub


    Public Sub New(ByVal n As Integer)
        MyBase.New(n)
    End Sub


    Public Sub New(ByVal v() As Integer, ByVal i As Integer, ByVal n As Integer)
        MyBase.New(v, i, n)
    End Sub

    Public Sub New(ByVal v As SdaVetInteri, ByVal i As Integer, ByVal n As Integer)
        MyBase.New(v, i, n)
    End Sub


    ''' <summary>
    ''' calcola il massimo su tutto il vettore
    ''' </summary>
    Public Overloads Function Max() As Integer
        Return Max(Intervallo(Me))

    End Function

    ''' <summary>
    ''' calcola il massimo su un sottointervallo
    ''' </summary>
    ''' <param name="sel">
    ''' il sottointervallo di <see cref="T:SDaQGrid`1"/> su cui effettuare la ricerca, come <see cref="T:SDaVetSelezione"/>: 
    ''' l'indice <c>sel.Indice</c> corrisponde alla riga di inizio, il numero <c>sel.Numero</c> al numero di righe 
    ''' interessate (supponendo che ogni colonna abbia un numero di elementi pari al numero di righe)
    ''' </param>
    Public Overloads Function Max(ByVal sel As SDaVetSelezione) As Integer
        Dim ll, i As Integer
        Max = Me(sel.Indice)
        ll = sel.Indice + sel.Numero - 1
        For i = sel.Indice + 1 To ll
            Max = Math.Max(Max, Me(i))
        Next
    End Function

    ''' <summary>
    ''' calcola il minimo su tutto il vettore
    ''' </summary>
    Public Overloads Function Min() As Integer
        Return Min(Intervallo(Me))
    End Function

    ''' <summary>
    ''' calcola il minimo dell'intervallo di <see cref="T:SDaQGrid`1"/> indicato come <see cref="T:SDaVetSelezione"/>: 
    ''' l'indice <c>sel.Indice</c> corrisponde alla riga di inizio, il numero <c>sel.Numero</c> al numero di righe 
    ''' interessate (supponendo che ogni colonna abbia un numero di elementi pari al numero di righe)
    ''' </summary>
    Public Overloads Function Min(ByVal sel As SDaVetSelezione) As Integer
        Dim ll, i As Integer
        Min = Me(sel.Indice)
        ll = sel.Indice + sel.Numero - 1
        For i = sel.Indice + 1 To ll
            Min = Math.Min(Min, Me(i))
        Next
    End Function


    ''' <summary>
    ''' calcola minimo e massimo del vettore
    ''' </summary>
    Public Overloads Sub MinMax(ByRef emin As Integer, ByRef emax As Integer)
        MinMax(Intervallo(Me), emin, emax)
    End Sub


    ''' <summary>
    ''' calcola minimo e massimo del vettore
    ''' </summary>
    Public Overloads Sub MinMax(ByVal sel As SDaVetSelezione, ByRef emin As Integer, ByRef emax As Integer)
        Dim ll, i As Integer
        emin = Me(sel.Indice)
        emax = Me(sel.Indice)
        ll = sel.Indice + sel.Numero - 1
        For i = sel.Indice + 1 To ll
            emin = Math.Min(emin, Me(i))
            emax = Math.Max(emax, Me(i))
        Next
    End Sub

    ''' <summary>
    ''' cerca il  massimo (sull'intervallo <c>0,Numero-1</c>) 
    ''' </summary>
    Public Overloads Function Max(ByRef imax As Integer) As Integer
        Return Max(Intervallo(Me), imax)
    End Function


    ''' <summary>
    ''' cerca il  massimo sull'intervallo di <see cref="T:SDaQGrid`1"/> indicato come <see cref="T:SDaVetSelezione"/>: 
    ''' l'indice <c>sel.Indice</c> corrisponde alla riga di inizio, il numero <c>sel.Numero</c> al numero di righe 
    ''' interessate (supponendo che ogni colonna abbia un numero di elementi pari al numero di righe)
    ''' </summary>
    Public Overloads Function Max(ByVal sel As SDaVetSelezione, ByRef imax As Integer) As Integer
        Dim ll, i As Integer
        Max = Me(sel.Indice)
        imax = sel.Indice
        ll = sel.Indice + sel.Numero - 1
        For i = sel.Indice + 1 To ll
            If Max < Me(i) Then
                Max = Me(i)
                imax = i
            End If
        Next
    End Function

    ''' <summary>
    ''' cerca il  minimo 
    ''' </summary>
    Public Overloads Function Min(ByRef imin As Integer) As Integer
        Return Min(Intervallo(Me), imin)
    End Function


    ''' <summary>
    ''' cerca il  minimo sull'intervallo di <see cref="T:SDaQGrid`1"/> indicato come <see cref="T:SDaVetSelezione"/>: 
    ''' l'indice <c>sel.Indice</c> corrisponde alla riga di inizio, il numero <c>sel.Numero</c> al numero di righe 
    ''' interessate (supponendo che ogni colonna abbia un numero di elementi pari al numero di righe)
    ''' </summary>
    Public Overloads Function Min(ByVal sel As SDaVetSelezione, ByRef imin As Integer) As Integer
        Dim ll, i As Integer
        Min = Me(sel.Indice)
        imin = sel.Indice
        ll = sel.Indice + sel.Numero - 1
        For i = sel.Indice + 1 To ll
            If Min > Me(i) Then
                Min = Me(i)
                imin = i
            End If
        Next
    End Function

    ''' <summary>
    ''' calcola minimo e massimo del vettore
    ''' </summary>
    Public Overloads Sub MinMax(ByRef emin As Integer, ByRef emax As Integer, ByRef imin As Integer, ByRef imax As Integer)
        MinMax(Intervallo(Me), emin, emax, imin, imax)

    End Sub

    ''' <summary>
    ''' calcola minimo e massimo del vettore
    ''' </summary>
    Public Overloads Sub MinMax(ByVal sel As SDaVetSelezione, ByRef emin As Integer, ByRef emax As Integer, ByRef imin As Integer, ByRef imax As Integer)
        Dim ll, i As Integer
        emin = Me(sel.Indice)
        emax = Me(sel.Indice)
        imin = sel.Indice
        imax = sel.Indice
        ll = sel.Indice + sel.Numero - 1
        For i = sel.Indice + 1 To ll
            If emax < Me(i) Then
                emax = Me(i)
                imax = i
            End If
            If emin > Me(i) Then
                emin = Me(i)
                imin = i
            End If
        Next
    End Sub

    ''' <summary>
    ''' ordina il vettore in senso crescente con un algoritmo di Heapsort
    ''' </summary>
    Public Sub OrdCrescente()
        ' implementa l'algoritmo heapsort
        VetOrdinaCrescente(Of Integer)(Buffer.Valori, Numero)
    End Sub

    ''' <summary>
    ''' ordina il vettore in senso decrescente con un algoritmo di Heapsort
    ''' </summary>
    Public Sub OrdDecrescente()
        ' implementa l'algoritmo heapsort
        VetOrdinaDecrescente(Of Integer)(Buffer.Valori, Numero)
    End Sub

    ''' <summary>
    ''' verifica se il vettore è in ordine, e in caso positivo, elimina eventuali elementi doppi; 
    ''' non fa niente se il vettore non è in ordine (crescente), e ritorna il numero di elementi eliminati  
    ''' </summary>
    Public Function OrdEliminaDoppi() As Integer
        Return VetEliminaDoppi(Of Integer)(Buffer, 0, Numero)
    End Function

    ''' <summary>
    ''' inserisce un elemento nel vettore ordinato in suo
    ''' </summary>
    ''' <param name="v">
    ''' il valore da aggiungere nel vettore
    ''' </param>
    ''' <param name="perdoppi">
    ''' flag che indica che è permessa la duplicazione dell'elemento, 
    ''' altrimenti, la chiamata non determina nessun inserimento
    ''' </param>
    Public Sub OrdInserisci(ByVal v As Integer, ByVal perdoppi As Boolean)
        VetInserisci(Of Integer)(Buffer, v, perdoppi)
        
    End Sub

    ''' <summary>
    ''' cerca un elemento in un vettore ordinato senza elementi doppi
    ''' </summary>
    ''' <param name="v">
    ''' il valore cercato 
    ''' </param>
    ''' <returns>
    ''' l'indice della cella contenente <paramref name="v"/> in caso di ricerca positiva, altrimenti <see cref="P:Numero"/>
    ''' </returns>
    Public Function OrdTrova(ByVal v As Integer) As Integer
        Return VetTrova(Of Integer)(Buffer, v)

    End Function

    ''' <summary>
    ''' cerca un intervallo contenente un elemento in un vettore ordinato
    ''' </summary>
    ''' <param name="v">
    ''' il valore cercato 
    ''' </param>
    ''' <param name="i0">
    ''' indice minimo: in caso di ricerca positiva, contiene l'indice dell'elemento presente a sinistra di
    ''' <paramref name="v"/>, in caso negativo contiene l'indice dell'elemento successivo immediatamente maggiore di <paramref name="v"/>
    ''' oppure Numero nel caso che <paramref name="v"/> sia maggiore di tutti gli elementi.
    ''' </param>
    ''' <param name="i1">
    ''' indice massimo: in caso di ricerca positiva, contiene l'indice dell'elemento presente a destra di
    ''' <paramref name="v"/>, in caso negativo contiene l'indice dell'elemento successivo immediatamente maggiore di <paramref name="v"/>
    ''' oppure Numero nel caso che <paramref name="v"/> sia maggiore di tutti gli elementi.
    ''' </param>
    ''' <returns>
    ''' True nel caso <paramref name="v"/> sia contenuto nell'intervallo <paramref name="i0"/>, <paramref name="i1"/>
    ''' </returns>
    Public Function OrdTrovaIntervallo(ByVal v As Integer, ByRef i0 As Integer, ByRef i1 As Integer) As Boolean
        Return VetTrovaIntervallo(Of Integer)(Buffer, v, i0, i1)
    End Function


    ''' <summary>
    ''' trova gli elementi uguali o minori al valore indicato, in un vettore ordinato crescente, 
    ''' senza elementi doppi; li elimina dal vettore e ritorna
    ''' il nuovo numero di elementi  
    ''' </summary>
    ''' <returns>
    ''' il numero di elementi presenti nell'intervallo risultante, ovvero il numero di elementi non eliminati
    ''' </returns>
    Public Function EliminaMinori(ByVal vmin As Integer) As Integer
        Return VetEliminaMinori(Of Integer)(Buffer, 0, Numero, vmin)
    End Function

    ''' <summary>
    ''' trova gli elementi uguali o maggiori al valore indicato, in un vettore ordinato crescente, 
    ''' senza elementi doppi; li elimina dal vettore e ritorna
    ''' il nuovo numero di elementi  
    ''' </summary>
    ''' <returns>
    ''' il numero di elementi presenti nell'intervallo risultante, ovvero il numero di elementi non eliminati
    ''' </returns>
    Public Function EliminaMaggiori(ByVal vmax As Integer) As Integer
        Return VetEliminaMaggiori(Of Integer)(Buffer, 0, Numero, vmax)
    End Function

    ''' <summary>
    ''' differenza prossimo-corrente; nel caso che sia <c>i &gt;= Numero-1</c> 
    ''' ritorna <c>0.0</c> se non definito <see cref="M:SDeltaSucc"/>
    ''' </summary>
    Public Function DeltaSucc(ByVal i As Integer) As Integer
        If i >= Numero - 1 Then Return 0
        Return (Me(i + 1) - Me(i))
    End Function

    ''' <summary>
    ''' differenza corrente-precedente; nel caso che sia <c>i &lt;= 0</c> 
    ''' ritorna <c>0.0</c> se non definito <see cref="M:SDeltaPrec"/>
    ''' </summary>
    Public Function DeltaPrec(ByVal i As Integer) As Integer
        If i <= 0 Then Return 0
        Return (Me(i) - Me(i - 1))
    End Function

    ''' <summary>
    ''' differenza prossimo-precedente; nel caso che sia <c>i&lt;=0</c> 
    ''' o <c>i &gt;= Numero-1</c> ritorna <c>0</c> se non definito <see cref="M:SDeltaMedio"/>
    ''' </summary>
    Public Function DeltaMedio(ByVal i As Integer) As Integer
        Return (DeltaPrec(i) + DeltaSucc(i))
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then Return False
        ' verifica se obj sia dello stesso tipo
        If Not TypeOf obj Is SdaVetInteri Then Return False

        Dim v2 As SdaVetInteri = CType(obj, SdaVetInteri)

        If Me.Numero <> v2.Numero Then Return False

        For i = 0 To Me.Numero - 1
            If Me(i) <> v2(i) Then Return False
        Next
        Return True
    End Function

    Public Shared Operator =(ByVal a As SdaVetInteri, ByVal b As SdaVetInteri) As Boolean
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator

    Public Shared Operator <>(ByVal a As SdaVetInteri, ByVal b As SdaVetInteri) As Boolean
        Return Not (a = b)
    End Operator

    Protected Overridable Function CloneMe() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function

    ''' <summary>
    ''' Clona l'oggetto copiando l'intero buffer dei valori(non solo quelli presenti)
    ''' </summary>
    Public Shadows Function Clone() As SdaVetInteri
        Return New SdaVetInteri(Me, 0, Numero)
    End Function

    ''' <summary>
    ''' versione per conversione binaria senza intestazione mondo is 
    ''' </summary>
    Public Overridable Sub ConvertiInBin(ByVal wrt As IO.BinaryWriter) Implements IBinConvertibile.ConvertiInBin
        ' Same layout as the Double version but with 4-byte Int32 values. Three values take 2
        ' + 4 + 12 = 18 bytes.
        wrt.Write(CShort(1))
        wrt.Write(Numero)
        For i = 0 To Numero - 1
            wrt.Write(Me(i))
        Next
    End Sub

    ''' <summary>
    ''' versione per conversione binaria senza intestazione mondo is 
    ''' </summary>
    Public Overridable Sub ConvertiDaBin(ByVal rdr As IO.BinaryReader) Implements IBinConvertibile.ConvertiDaBin
        Dim v As Short
        v = rdr.ReadInt16
        If v <> 1 Then Throw New ErrBinConvVersioneException(v)
        Numero = rdr.ReadInt32
        For i = 0 To Numero - 1
            Me(i) = rdr.ReadInt32
        Next
    End Sub


    ''' <summary>
    ''' versione con richiamo diretto di <see cref="T:XmlTextWriter"/>
    ''' </summary>
    ''' <param name="wrt">
    ''' deve essere impostato lo stato <c>WriteState.Content</c>
    ''' eventualmente posizionandosi in un tag con <see cref="M:XmlTextWriter.WriteSartElement"/> 
    ''' prima della chiamata.
    ''' </param>
    Public Overridable Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement(NomeElementoXml(""), ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("nv", ns_uri, XmlConvert.ToString(Numero))
        For i = 0 To Numero - 1
            wrt.WriteAttributeString(String.Format("v{0}", i), ns_uri, XmlConvert.ToString(Me(i)))
        Next
        wrt.WriteEndElement()

    End Sub

    ''' <summary>
    ''' deve essere impostato lo stato <c>WriteState.Content</c>
    ''' eventualmente posizionandosi in un tag con <see cref="M:XmlTextWriter.WriteStartElement"/>  
    ''' prima della chiamata.
    ''' </summary>
    Public Overridable Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        Dim i, n As Integer
        ' The element name is spelled "SdaVetInteri" with a lower-case 'd', unlike the other
        ' classes. XML comparison is case-sensitive, so the spelling must stay as it is for
        ' existing data to load.
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "SdaVetInteri" Then Throw New ErrXmlConvNomeElementoException("SdaVetInteri", rdr.LocalName)
        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("SdaVetInteri", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("SdaVetInteri", rdr.Value)
        If Not rdr.MoveToNextAttribute() OrElse rdr.LocalName <> "nv" Then Throw New ErrXmlConvAttributoMancanteException("SdaVetInteri", "nv")
        n = XmlConvert.ToInt32(rdr.Value)
        Numero = n
        For i = 0 To n - 1
            If Not rdr.MoveToNextAttribute() OrElse rdr.LocalName <> String.Format("v{0}", i) Then Throw New ErrXmlConvAttributoMancanteException("SdaVetInteri", String.Format("v{0}", i))
            ' XmlConvert.ToInt32 throws FormatException on text that is not an integer, such
            ' as "1.5".
            Me(i) = XmlConvert.ToInt32(rdr.Value)
        Next

        rdr.Skip()
    End Sub

    ''' <summary>
    ''' restituisce il nome dell'elemento da usare nella formattazione XML
    ''' </summary>
    ''' <param name="ns_prefix">Il prefisso utilizzato per il namespace uri</param>
    ''' <returns>il nome dell'elemento da usare nella formattazione XML</returns>
    Public Overloads Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then Return "SdaVetInteri" Else Return String.Concat(ns_prefix, ":", "SdaVetInteri")
    End Function
End Class

#End Region

''' <summary>
''' specializzazione di <see cref="T:SDaTVector`1"/> per gestire una collezione di <c>T</c> che
''' implementano le interfacce <see cref="T:ICloneable"/>, <see cref="T:IXmlConvertibile"/>, e il default
''' constructor New(). La classe <c>T</c> DEVE essere serializzabile (attributo <see cref="T:SerializableAttribute"/>).
''' </summary>
<Serializable()> _
Public Class SDaVetOggetti(Of T As {ICloneable, New, IXmlConvertibile})
    Inherits SDaTVector(Of T)
    Implements ICloneable, IXmlConvertibile

    ''' <summary>
    ''' T must be constructible with New() because ConvertiDaXml creates one instance per cell
    ''' while reading.
    ''' </summary>
    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal n As Integer)
        MyBase.New(n)
    End Sub

    Public Sub New(ByVal v() As T, ByVal i As Integer, ByVal n As Integer)
        MyBase.New(v, i, n)
    End Sub

    Public Sub New(ByVal v As SDaVetOggetti(Of T), ByVal i As Integer, ByVal n As Integer)
        MyBase.new(v, i, n)
    End Sub

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then Return False
        ' verifica se obj sia dello stesso tipo
        If Not TypeOf obj Is SDaVetOggetti(Of T) Then Return False

        Dim v2 As SDaVetOggetti(Of T) = CType(obj, SDaVetOggetti(Of T))

        If Me.Numero <> v2.Numero Then Return False
        For i = 0 To Me.Numero - 1
            ' Object.Equals treats two Nothing cells as equal and otherwise delegates to the
            ' element's own Equals.
            If Not Object.Equals(Me(i), v2(i)) Then Return False
        Next
        Return True
    End Function


    Public Shared Operator =(ByVal a As SDaVetOggetti(Of T), ByVal b As SDaVetOggetti(Of T)) As Boolean
        If a Is Nothing Then Return b Is Nothing
        ' CObj forces the Equals(Object) overload.
        Return a.Equals(CObj(b))
    End Operator

    Public Shared Operator <>(ByVal a As SDaVetOggetti(Of T), ByVal b As SDaVetOggetti(Of T)) As Boolean
        Return Not (a = b)
    End Operator

    Protected Overridable Function CloneMe() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function

    ''' <summary>
    ''' Clona l'oggetto copiando l'intero buffer dei valori (non solo quelli presenti)
    ''' </summary>
    ''' <returns>
    ''' Clona l'oggetto copiando l'intero buffer dei valori (non solo quelli presenti)
    ''' </returns>
    Public Shadows Function Clone() As SDaVetOggetti(Of T)
        Return New SDaVetOggetti(Of T)(Me, 0, Numero)
    End Function

    ''' <summary>
    ''' versione con richiamo diretto di <see cref="T:XmlTextWriter"/>
    ''' </summary>
    ''' <param name="wrt">
    ''' deve essere impostato lo stato <c>WriteState.Content</c>
    ''' eventualmente posizionandosi in un tag con <see cref="M:XmlTextWriter.WriteSartElement"/> 
    ''' prima della chiamata.
    ''' </param>
    Public Overridable Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        ' The element name is the same for every T, so the XML does not record the element
        ' type. The reader must be created with the right T.
        wrt.WriteStartElement("SDaVector_Of_T", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("nv", ns_uri, XmlConvert.ToString(Numero))

        For i = 0 To Numero - 1
            ' Each element writes its own child element in index order; a Nothing cell raises
            ' NullReferenceException here.
            Me(i).ConvertiInXml(wrt, ns_uri)
        Next

        wrt.WriteEndElement()

    End Sub

    ''' <summary>
    ''' deve essere impostato lo stato <c>WriteState.Content</c>
    ''' eventualmente posizionandosi in un tag con <see cref="M:XmlTextWriter.WriteStartElement"/>  
    ''' prima della chiamata.
    ''' </summary>
    Public Overridable Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        Dim i, n As Integer, posdepth As Integer
        Dim e As T
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "SDaVector_Of_T" Then
            Throw New ErrXmlConvNomeElementoException("SDaVector_Of_T", rdr.LocalName)
        End If
        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("SDaVector_Of_T", "versione")
        End If
        If rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException("SDaVector_Of_T", rdr.Value)
        End If
        If Not rdr.MoveToNextAttribute() OrElse rdr.LocalName <> "nv" Then
            Throw New ErrXmlConvAttributoMancanteException("SDaVector_Of_T", "nv")
        End If
        n = XmlConvert.ToInt32(rdr.Value)
        ' MoveToElement brings the reader back from the nv attribute to the element itself.
        ' Depth and the following Read then refer to the element node.
        rdr.MoveToElement()
        posdepth = rdr.Depth
        rdr.Read()
        Numero = n
        ' When the element has no child nodes, Read lands on a node at the same depth or
        ' shallower and the method returns here, with Numero already set from nv.
        If rdr.Depth <= posdepth Then Exit Sub

        For i = 0 To n - 1
            ' Whitespace, comments and other non-element nodes between children are skipped.
            ' If the content ends before n elements are read, the method returns with Numero
            ' already set to n and the remaining slots untouched.
            Do While rdr.NodeType <> XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= posdepth Then Exit Sub
            Loop
            ' A fresh T is built for every slot so that no two cells share one instance.
            e = New T
            ' T.ConvertiDaXml must consume its own element and leave the reader after it.
            ' Otherwise the next pass of the Do loop would find the same element again.
            e.ConvertiDaXml(rdr, ns_uri)
            Me(i) = e
        Next
        ' skippa eventuali elementi e attributi inutilizzati
        XmlEsciDaElemento(rdr, posdepth)

    End Sub

End Class

#Region "SDa_TVectorSelezione"

''' <summary>
''' classe che rappresenta una selezione rettangolare indicizzata su un'arrey
''' </summary>

<Serializable()> Public Structure SDaVetSelezione
    Implements ICloneable, IEquatable(Of SDaVetSelezione), IXmlConvertibile

    ''' <summary>
    ''' The selection is the half-open range [Indice, Indice + Numero). Numero 0 or less means
    ''' empty.
    ''' </summary>
    Private m_i As Integer
    Private m_n As Integer

    ''' <summary>
    ''' valore da assegnare a una selezione per indicare l'assenza di indice:
    ''' in questo caso indice=-1 e numero=0
    ''' </summary>
    Public Shared ReadOnly Property Nullo() As SDaVetSelezione
        Get
            ' The empty marker is Indice -1 and Numero 0. The default value of the structure
            ' is instead Indice 0 and Numero 0.
            Return New SDaVetSelezione(-1, 0)
        End Get
    End Property

    Public Shared Function Intersezione(ByVal s0 As SDaVetSelezione, ByVal s1 As SDaVetSelezione) As SDaVetSelezione
        ' With no overlap, res keeps the default Indice 0 and Numero 0, not Nullo.
        Dim res As New SDaVetSelezione

        If s0.Indice <= s1.Indice Then
            ' Ends are exclusive, so ranges that only touch do not overlap: (0,3) and (3,2)
            ' give an empty result. For (2,5) and (4,10): 7 > 4, so Indice becomes 4, and
            ' since 7 < 14, Numero is 7 - 4 = 3, covering 4 to 6.
            If s0.Indice + s0.Numero > s1.Indice Then
                res.Indice = s1.Indice
                If s0.Indice + s0.Numero >= s1.Indice + s1.Numero Then
                    res.Numero = s1.Numero
                Else
                    res.Numero = s0.Indice + s0.Numero - res.Indice
                End If
            End If
        Else
            If s1.Indice + s1.Numero > s0.Indice Then
                res.Indice = s0.Indice
                If s1.Indice + s1.Numero >= s0.Indice + s0.Numero Then
                    res.Numero = s0.Numero
                Else
                    res.Numero = s1.Indice + s1.Numero - res.Indice
                End If
            End If
        End If

        Return res
    End Function

    Public Sub New(ByVal i As Integer, ByVal n As Integer)
        Me.Indice = i
        Me.Numero = n
    End Sub


    ''' <summary>
    ''' Indice dell'elemento iniziale della selezione
    ''' </summary>
    ''' <value>l'indice minimo della selezione</value>
    ''' <returns>Indice dell'elemento iniziale della selezione</returns>
    Public Property Indice() As Integer
        Get
            Return m_i
        End Get
        Set(ByVal Value As Integer)
            m_i = Value
        End Set
    End Property

    Public Property Numero() As Integer
        Get
            Return m_n
        End Get
        Set(ByVal Value As Integer)
            m_n = Value
        End Set
    End Property

    Public Property IMin() As Integer
        Get
            Return m_i
        End Get
        Set(ByVal Value As Integer)
            ' m_n must be computed before m_i changes so the old end is kept. (2,5) covers 2
            ' to 6; setting IMin to 4 gives Numero 2 + 5 - 4 = 3, still ending at 6.
            m_n = m_i + m_n - Value
            m_i = Value
        End Set
    End Property

    Public Property IMax() As Integer
        Get
            ' This returns the last included index. With Numero 0 it returns Indice - 1.
            Return m_i + m_n - 1
        End Get
        Set(ByVal Value As Integer)
            ' The start stays fixed and only the count changes: Indice 2 with IMax set to 6
            ' gives Numero 5.
            m_n = Value - m_i + 1
        End Set
    End Property

    Public Function Vuota() As Boolean
        ' A negative count is treated as empty as well.
        If m_n <= 0 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' verifica se l'indice sta nell'intervallo selezionato
    ''' </summary>
    ''' <param name="i">l'indice da verificare</param>
    Public Function Contiene(ByVal i As Integer) As Boolean

        ' The end is exclusive: (2,5) contains 2 to 6 but not 7.
        If m_i > i OrElse i >= m_i + m_n Then Return False

        Return True

    End Function

    ''' <summary>
    ''' imposta una selezione sulla base di una coppia di valori minimo e massimo
    ''' </summary>
    ''' <param name="imin">il valore minimo della selezione</param>
    ''' <param name="imax">il valore massimo della selezione</param>
    Public Sub ImpostaEstremi(ByVal imin As Integer, ByVal imax As Integer)
        m_i = imin
        ' Both ends are inclusive: ImpostaEstremi(2, 6) gives Numero 5. imax = imin - 1 gives
        ' an empty selection.
        m_n = imax - imin + 1
    End Sub

    Public Sub ImpostaNumero(ByVal i As Integer, ByVal n As Integer)
        m_i = i
        m_n = n
    End Sub

    ''' <summary>
    ''' Include l'indice specificato all'internvallo selezionato, ampliando
    ''' la selezione nel caso che l'indice non sia già presente. 
    ''' </summary>
    Public Sub Includi(ByVal i As Integer)
        If m_i > i Then
            m_n = m_i + m_n - i
            m_i = i
        ElseIf m_i + m_n <= i Then
            ' i becomes the last included index: (5,3) with i = 9 gives Numero 5, covering 5
            ' to 9.
            m_n = i - m_i + 1
        End If


    End Sub

    ''' <summary>
    ''' restituisce in i0 il valore più  vicino a i0 che sta tra Indice e Indice + Numero - 1
    ''' </summary>
    ''' <param name="i">l'indice da assorbire nell'intervallo</param>
    Public Sub Assorbi(ByRef i As Integer)

        ' Clamps i into the selection: for (2,5), 9 becomes 6 and 0 becomes 2. With Numero 0
        ' the result is Indice - 1, which lies outside the selection.
        If i < m_i Then i = m_i
        If i > m_i + m_n - 1 Then i = m_i + m_n - 1
    End Sub


    Private Function CloneObj() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function

    Public Function Clone() As SDaVetSelezione
        Dim s As New SDaVetSelezione(m_i, m_n)
        Return s
    End Function


    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' A Nothing argument fails the TypeOf test and gives False.
        If Not TypeOf obj Is SDaVetSelezione Then Return False
        Return Equals(CType(obj, SDaVetSelezione))


    End Function

    Public Overloads Function Equals(ByVal s As SDaVetSelezione) As Boolean Implements System.IEquatable(Of SDaVetSelezione).Equals
        If m_i <> s.m_i Or m_n <> s.m_n Then Return False
        Return True
    End Function

    Public Shared Operator =(ByVal a As SDaVetSelezione, ByVal b As SDaVetSelezione) As Boolean
        Return a.Equals(b)
    End Operator

    Public Shared Operator <>(ByVal a As SDaVetSelezione, ByVal b As SDaVetSelezione) As Boolean
        Return Not (a = b)
    End Operator


    ''' <summary>
    ''' versione con richiamo diretto di <see cref="T:XmlTextWriter"/>
    ''' </summary>
    ''' <param name="wrt">
    ''' deve essere impostato lo stato <c>WriteState.Content</c>
    ''' eventualmente posizionandosi in un tag con <see cref="M:XmlTextWriter.WriteSartElement"/>  
    ''' prima della chiamata.
    ''' </param>
    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement(NomeElementoXml(""), ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        ' The names i and n must match the cases read back in ConvertiDaXml.
        wrt.WriteAttributeString("i", ns_uri, XmlConvert.ToString(m_i))
        wrt.WriteAttributeString("n", ns_uri, XmlConvert.ToString(m_n))

        wrt.WriteEndElement()


    End Sub


    ''' <summary>
    ''' deve essere impostato lo stato <c>WriteState.Content</c> 
    ''' eventualmente posizionandosi in un tag con <see cref="M:XmlTextWriter.WriteSartElement"/>  
    ''' prima della chiamata.
    ''' </summary>
    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "SDaVetSelezione" Then Throw New ErrXmlConvNomeElementoException("SDaVetSelezione", rdr.LocalName)
        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("SDaVetSelezione", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("SDaVetSelezione", rdr.Value)

        ' After versione, the attributes i and n may come in any order and unknown names are
        ' ignored. A missing i or n leaves the current field value unchanged.
        While rdr.MoveToNextAttribute()
            Select Case rdr.LocalName
                Case "i"
                    m_i = XmlConvert.ToInt32(rdr.Value)
                Case "n"
                    m_n = XmlConvert.ToInt32(rdr.Value)
            End Select
        End While
        rdr.Skip()
    End Sub


    ''' <summary>
    ''' restituisce il nome dell'elemento da usare nella formattazione XML
    ''' </summary>
    ''' <param name="ns_prefix">Il prefisso utilizzato per il namespace uri</param>
    ''' <returns>il nome dell'elemento da usare nella formattazione XML</returns>
    Public Overloads Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then Return "SDaVetSelezione" Else Return String.Concat(ns_prefix, ":", "SDaVetSelezione")
    End Function
End Structure


#End Region
