Imports System.Xml

<Serializable()> _
Public NotInheritable Class GeoProvaDP
    Implements ICloneable, IGeoProvaDP, IErrAutoDiagnosi, IXmlConvertibile

    ''' <summary>
    ''' Every method that changes the soundings updates m_z and m_Ndp together, so both vectors
    ''' always have the same length and index i refers to one sounding in both.
    ''' </summary>
    Private m_nome As String = String.Empty
    Private m_z As New SDaVetDouble
    Private m_Ndp As New SDaVetDouble
    Private m_ds As New GeoDatiStrumentoDp()

    ''' <summary>
    ''' Inserisce un sondaggio penetrometrico al termine della prova
    ''' </summary>
    Public Sub AggiungiSondaggio(ByVal z As Double, ByVal ndp As Integer)
        ' This does not check the order. Callers must append soundings in decreasing depth, or
        ' Controlla will report them.
        m_z.Aggiungi(z)
        m_Ndp.Aggiungi(ndp)
    End Sub

    ''' <summary>
    ''' Inserisce un sondaggio penetrometrico alla i-esima posizione
    ''' </summary>
    Public Sub InserisciSondaggioInd(ByVal i As Integer, ByVal z As Double, ByVal ndp As Integer)
        ' On an empty test the index i is ignored and the sounding is appended.
        If m_z.Numero <= 0 Then
            AggiungiSondaggio(z, ndp)
            Return
        End If
        m_z.Inserisci(z, i)
        m_Ndp.Inserisci(ndp, i)
    End Sub

    ''' <summary>
    ''' Inserisce un sondaggio penetrometrico in funzione della quota
    ''' </summary>
    ''' <returns>Indice in cui il sondaggio è stato inserito</returns>
    ''' <remarks>Se due sondaggi hanno uguale quota, il primo viene sostituito dal secondo</remarks>
    Public Function InserisciSondaggioQuota(ByVal z As Double, ByVal ndp As Integer) As Integer
        ' Se la lista è vuota non occorre cercare l'intervallo
        If m_z.Numero <= 0 Then
            AggiungiSondaggio(z, ndp)
            Return 0
        End If

        ' Cerca l'intervallo di inserimento del sondaggio
        Dim i0 As Integer, i1 As Integer
        ' Depths are kept in strictly decreasing order, with the first sounding highest and
        ' the last deepest. Controlla flags any pair where m_z(i) <= m_z(i + 1).
        If Not m_z.OrdTrovaIntervallo(z, i0, i1) Then
            ' Il valore è troppo grande per stare nel campo
            If z > m_z(0) Then
                m_z.Inserisci(z, 0)
                m_Ndp.Inserisci(ndp, 0)
                Return 0
                ' Il valore è troppo piccolo per stare nel campo
            ElseIf z < m_z(m_z.Numero - 1) Then
                m_z.Aggiungi(z)
                m_Ndp.Aggiungi(ndp)
                Return m_z.Numero - 1
            Else
                ' This is reached when the search fails and z lies neither above the first
                ' depth nor below the last.
                Throw New ErrNumeroInadattoException(z, UMisGrandezza.Lunghezza)
            End If
        Else
            ' Equal indices mean a sounding already exists at this depth. Only its blow count
            ' is replaced, and no new entry is added.
            If i0 = i1 Then
                m_Ndp(i0) = ndp
                Return i0
            Else
                ' Inserting at i1 places z between i0 and i1 and shifts the deeper soundings
                ' down by one.
                m_z.Inserisci(z, i1)
                m_Ndp.Inserisci(ndp, i1)
                Return i1
            End If
        End If
    End Function

    ''' <summary>
    ''' Elimina un sondaggio penetrometrico dal vettore
    ''' </summary>
    Public Sub EliminaSondaggio(ByVal i As Integer)
        m_z.Elimina(i)
        m_Ndp.Elimina(i)
    End Sub

    ''' <summary>
    ''' Svuota il vettore dei sondaggi penetrometrici
    ''' </summary>
    Public Sub Svuota()
        m_z.Svuota()
        m_Ndp.Svuota()
    End Sub

    ''' <summary>
    ''' Imposta <paramref name="n"/> sondaggi con quote in progressione aritmetica a partire da <paramref name="z0"/> e con passo <paramref name="dz"/>
    ''' </summary>
    Public Sub ImpostaSondaggiPasso(ByVal n As Integer, ByVal z0 As Double, ByVal dz As Double)
        ' This resizes both vectors to n before they are filled.
        m_z.Numero = n
        m_Ndp.Numero = n

        For i As Integer = 0 To n - 1
            ' The absolute value makes the sign of dz irrelevant, so depths always decrease.
            ' For example, n=3, z0=0, dz=0.5 or -0.5 gives 0, -0.5, -1.0.
            m_z(i) = z0 - Math.Abs(i * dz)
            ' Every blow count is reset to zero and must be set afterwards.
            m_Ndp(i) = 0
        Next

    End Sub

    ''' <summary>
    ''' Nome della prova
    ''' </summary>
    Public Property Nome() As String Implements IGeoProvaDP.Nome
        Get
            Return m_nome
        End Get
        Set(ByVal Value As String)
            m_nome = Value
        End Set
    End Property

    ''' <summary>
    ''' Quota del <paramref name="i"/>-esimo sondaggio penetrometrico
    ''' </summary>
    Public Property Z(ByVal i As Integer) As Double Implements IGeoProvaDP.Z
        Get
            Return m_z(i)
        End Get
        Set(ByVal Value As Double)
            m_z(i) = Value
        End Set
    End Property

    ''' <summary>
    ''' Numero di colpi nel <paramref name="i"/>-esimo sondaggio penetrometrico
    ''' </summary>
    Public Property Ndp(ByVal i As Integer) As Double Implements IGeoProvaDP.Ndp
        Get
            Return m_Ndp(i)
        End Get
        Set(ByVal Value As Double)
            m_Ndp(i) = Value
        End Set
    End Property

    ''' <summary>
    ''' Numero dei sondaggi penetrometrici
    ''' </summary>
    Public Property NumeroSondaggi() As Integer Implements IGeoProvaDP.NumeroSondaggi
        Get
            Return m_z.Numero
        End Get
        Set(ByVal value As Integer)
            ' Both vectors are resized so they keep the same length.
            m_z.Numero = value
            m_Ndp.Numero = value
        End Set
    End Property

    ''' <summary>
    ''' Dati dello strumento utilizzato per l'esecuzione della prova
    ''' </summary>
    Public ReadOnly Property DatiStrumento() As GeoDatiStrumentoDp Implements IGeoProvaDP.DatiStrumento
        Get
            Return m_ds
        End Get
    End Property

    ''' <summary>
    ''' Trova i due indici che comprendono la posizione <paramref name="z"/>
    ''' </summary>
    Public Function TrovaIntervallo(ByVal z As Double, ByRef i0 As Integer, ByRef i1 As Integer) As Boolean Implements IGeoProvaDP.TrovaIntervallo
        Return m_z.OrdTrovaIntervallo(z, i0, i1)
    End Function

    ''' <summary>
    ''' Controlla che ci siano tutti i dati necessari al calcolo e che siano coerenti
    ''' </summary>
    ''' <returns>Numero di errori e/o avvertimenti riscontrati</returns>
    Public Function Controlla() As Integer Implements IErrAutoDiagnosi.Controlla
        Dim eae As New ErrAscoltaEccezione
        Return Controlla(CType(eae, IErrAscoltatoreEsteso))
    End Function

    ''' <summary>
    ''' Controlla che ci siano tutti i dati necessari al calcolo e che siano coerenti
    ''' </summary>
    ''' <returns>Numero di errori e/o avvertimenti riscontrati</returns>
    Public Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer Implements IErrAutoDiagnosi.Controlla
        ' The result is the difference in the listener's count, so errors it already held
        ' before this call are not included.
        Dim num0 As Integer = aee.NumeroErrori

        For i As Integer = 0 To m_z.Numero - 1
            ' The upper bound check stops m_z(i + 1) from reading past the last sounding.
            If i < m_z.Numero - 1 AndAlso m_z(i) <= m_z(i + 1) Then
                aee.ErroreNumeroOltreLimiteInf(String.Format("Prova DP: sondaggi {0},{1} in ordine errato.", i + 1, i + 2), _
                                               m_z(i), m_z(i + 1), UMisGrandezza.Lunghezza, Err.LivelloErrore.Normale)
            End If
            If m_Ndp(i) < 0 Then
                aee.ErroreNumeroOltreLimiteInf(String.Format("Prova DP: N {0} non valido.", i + 1), _
                                                m_Ndp(i), 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
            End If
        Next

        Return aee.NumeroErrori - num0
    End Function

    ''' <summary>
    ''' Duplica una prova DP
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function

    ''' <summary>
    ''' Duplica una prova DP
    ''' </summary>
    Public Function Clone() As GeoProvaDP
        ' MemberwiseClone copies only the references. The vectors and the instrument data are
        ' cloned below so the copy does not share them with the original. The name is an
        ' immutable string and can be shared.
        Dim copia As GeoProvaDP = CType(MemberwiseClone(), GeoProvaDP)
        copia.m_z = m_z.Clone()
        copia.m_Ndp = m_Ndp.Clone()
        copia.m_ds = m_ds.Clone()
        Return copia
    End Function

    ''' <summary>
    ''' Verifica se un oggetto è uguale a questa prova DP
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Se il nuovo oggetto è nullo, è sicuramente diverso
        If obj Is Nothing Then
            Return False
        End If
        ' Se il nuovo oggetto ha un tipo diverso, è sicuramente diverso
        If Not TypeOf obj Is GeoProvaDP Then
            Return False
        End If

        Dim v As GeoProvaDP = CType(obj, GeoProvaDP)

        ' Verifica se le proprietà dei due oggetti sono uguali
        If m_nome <> v.m_nome Then Return False

        If Not Object.Equals(m_z, v.m_z) Then Return False
        If Not Object.Equals(m_Ndp, v.m_Ndp) Then Return False
        If Not Object.Equals(m_ds, v.m_ds) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Verifica se due oggetti sono uguali
    ''' </summary>
    Public Shared Operator =(ByVal a As GeoProvaDP, ByVal b As GeoProvaDP) As Boolean
        ' CObj makes Is compare references, so this test does not call the overloaded operator
        ' again.
        If CObj(a) Is Nothing Then Return CObj(b) Is Nothing
        Return a.Equals(b)
    End Operator

    ''' <summary>
    ''' Verifica se due oggetti sono diversi
    ''' </summary>
    Public Shared Operator <>(ByVal a As GeoProvaDP, ByVal b As GeoProvaDP) As Boolean
        Return Not a = b
    End Operator

    ''' <summary>
    ''' Memorizza l'oggetto in un nodo Xml
    ''' </summary>
    Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("GeoProvaDP", ns_uri)
        ' The version must be the first attribute, because ConvertiDaXml reads it with
        ' MoveToFirstAttribute.
        wrt.WriteAttributeString("versione", ns_uri, "2.0")
        wrt.WriteAttributeString("nome", ns_uri, m_nome)

        ' Dati
        m_z.ConvertiInXml(wrt, ns_uri)
        m_Ndp.ConvertiInXml(wrt, ns_uri)

        ' Dati dello strumento
        m_ds.ConvertiInXml(wrt, ns_uri)

        wrt.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Rilegge l'oggetto da un nodo Xml
    ''' </summary>
    Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        ' Legge l'elemento da cui iniziare
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoProvaDP" Then Throw New ErrXmlConvNomeElementoException("GeoProvaDP", rdr.LocalName)

        ' Legge la versione
        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then _
            Throw New ErrXmlConvAttributoMancanteException("GeoProvaDP", "versione")
        ' Controlla la versione
        If rdr.Value <> "1.0" AndAlso rdr.Value <> "2.0" Then Throw New ErrXmlConvVersioneException("GeoProvaDP", rdr.Value)
        ' This is parsed only after the string has been checked to be "1.0" or "2.0".
        Dim vers As Double = XmlConvert.ToDouble(rdr.Value)

        If vers < 2 Then
            ' Format 1.0 attributes are optional. The name and instrument data are reset first
            ' so a missing attribute leaves a default instead of an older value.
            m_nome = String.Empty
            m_ds = New GeoDatiStrumentoDp()

            While rdr.MoveToNextAttribute()
                Select Case rdr.LocalName
                    Case "nome"
                        m_nome = rdr.Value
                    Case "diamco"
                        m_ds.DiametroPunta = XmlConvert.ToDouble(rdr.Value)
                    Case "masmag"
                        m_ds.MassaMaglio = XmlConvert.ToDouble(rdr.Value)
                    Case "altcad"
                        m_ds.CadutaMaglio = XmlConvert.ToDouble(rdr.Value)
                    Case "penetr"
                        m_ds.Penetrazione = XmlConvert.ToDouble(rdr.Value)
                    Case "rappen"
                        ' Format 1.0 stores the efficiency as a fraction. It is scaled to a
                        ' percentage here, for example 0.75 becomes 75.
                        m_ds.Rendimento = XmlConvert.ToDouble(rdr.Value) * 100
                End Select
            End While
            rdr.MoveToElement()

            ' Legge il contenuto dell'elemento
            Dim depth_ini As Integer = rdr.Depth
            ' If the first read does not go deeper than the start element, the element has no
            ' content and reading ends.
            rdr.Read()
            If rdr.Depth <= depth_ini Then Exit Sub

            While True
                ' Salta eventuali commenti
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= depth_ini Then Exit Sub
                End While

                ' Legge z
                m_z.ConvertiDaXml(rdr, ns_uri)

                ' Salta eventuali commenti
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= depth_ini Then Exit Sub
                End While

                ' Legge Ndp
                Dim vetNdp As New SdaVetInteri
                ' Format 1.0 saves blow counts as integers. They are read into an integer
                ' vector and then copied into a new double vector of the same length.
                vetNdp.ConvertiDaXml(rdr, ns_uri)
                m_Ndp = New SDaVetDouble(vetNdp.Numero)
                For i As Integer = 0 To vetNdp.Numero - 1
                    m_Ndp(i) = vetNdp(i)
                Next

                ' Torna a livello dell'elemento iniziale
                XmlConv.XmlEsciDaElemento(rdr, depth_ini)
                Exit While
            End While
        Else
            ' In format 2.0 only the name is an attribute. The instrument data is read from
            ' its own child element.
            While rdr.MoveToNextAttribute()
                Select Case rdr.LocalName
                    Case "nome"
                        m_nome = rdr.Value
                End Select
            End While
            rdr.MoveToElement()

            ' Legge il contenuto dell'elemento
            Dim depth_ini As Integer = rdr.Depth
            rdr.Read()
            If rdr.Depth <= depth_ini Then Exit Sub

            While True
                ' Salta eventuali commenti
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= depth_ini Then Exit Sub
                End While

                ' Legge z
                m_z.ConvertiDaXml(rdr, ns_uri)

                ' Salta eventuali commenti
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= depth_ini Then Exit Sub
                End While

                ' Legge Ndp
                m_Ndp.ConvertiDaXml(rdr, ns_uri)

                ' Salta eventuali commenti
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= depth_ini Then Exit Sub
                End While

                ' Legge i dati dello strumento
                m_ds.ConvertiDaXml(rdr, ns_uri)

                ' Torna a livello dell'elemento iniziale
                XmlConv.XmlEsciDaElemento(rdr, depth_ini)
                Exit While
            End While
        End If

    End Sub

    ''' <summary>
    ''' Restituisce il nome dell'elemento Xml
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' A null or empty prefix gives the unprefixed element name.
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "GeoProvaDP"
        Else
            Return ns_prefix & ":" & "GeoProvaDP"
        End If
    End Function

End Class
