Partial Public Module NorNTC17gen18

    ''' <summary>
    ''' Classe per la sola costruzione della tabella 6.4.pV.
    ''' </summary>
    ''' <remarks></remarks>
    Partial Public Class TabellaCap6p4pV

        ''' <summary>
        ''' Classe che rappresenta una tupla di dati della tabella 6.4.pV
        ''' </summary>
        ''' <remarks></remarks>
        Friend Class Tupla

            ''' <summary>
            ''' One row of table 6.4.pV: an integer N and the coefficients Csi5 and Csi6. The
            ''' setters do no checks, so any value, zero or negative included, is stored as
            ''' given.
            ''' </summary>
            Private m_n As Integer
            Private m_csi5 As Double
            Private m_csi6 As Double
            ''' <summary>
            ''' Costruttore vuoto.
            ''' </summary>
            ''' <remarks></remarks>
            Public Sub New()
                ' The parameterless row is N = 1 with both coefficients 1.
                Me.New(1, 1, 1)
            End Sub

            Friend Sub New(ByVal n As Integer, ByVal csi5 As Double, ByVal csi6 As Double)
                Me.m_n = n
                Me.m_csi5 = csi5
                Me.m_csi6 = csi6
            End Sub

            ''' <summary>
            ''' Copies the three fields from t. A Nothing t throws NullReferenceException.
            ''' </summary>
            Friend Sub New(ByVal t As TabellaCap6p4pV.Tupla)
                Me.m_n = t.m_n
                Me.m_csi5 = t.m_csi5
                Me.m_csi6 = t.m_csi6
            End Sub

            Public Property N() As Integer
                Get
                    Return Me.m_n
                End Get
                Set(ByVal value As Integer)
                    Me.m_n = value
                End Set
            End Property

            Public Property Csi5() As Double
                Get
                    Return Me.m_csi5
                End Get
                Set(ByVal value As Double)
                    Me.m_csi5 = value
                End Set
            End Property
            Public Property Csi6() As Double
                Get
                    Return Me.m_csi6
                End Get
                Set(ByVal value As Double)
                    Me.m_csi6 = value
                End Set
            End Property
        End Class

    End Class ' TabellaCap6p4pV

    ''' <summary>
    ''' Classe corrispondente alla tabella 6.4.pVI.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class TabellaCap6p4pVI
        ''' <summary>
        ''' Table 6.4.pVI keeps a single stored factor, for column R3. Every public setter and
        ''' both reset methods throw NotSupportedException when m_ron is True.
        ''' </summary>
        Private m_ron As Boolean
        Private m_r3_gt As Double
        ''' <summary>
        ''' Costruttore senza parametri. La tabella può essere modificata.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            Me.New(False)
        End Sub

        ''' <summary>
        ''' Costruttore con parametri.
        ''' </summary>
        ''' <param name="sl">Lo stato compilato: se ''True'' la tabella in sola lettura.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal sl As Boolean)
            ' Defaults are loaded through the private Predefinita, which does not look at
            ' m_ron. A table created read-only still starts with the default values, although
            ' the public ImpostaValoriPredefiniti would throw on it.
            Me.Predefinita()
            m_ron = sl
        End Sub

        ''' <summary>
        ''' Costruttore, la solalettura è quella della tabella di partenza
        ''' </summary>
        ''' <param name="tab">La tabella da copiare.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal tab As TabellaCap6p4pVI)
            ' tab.SolaLettura is read before delegating, so a Nothing tab throws
            ' NullReferenceException here.
            Me.New(tab, tab.SolaLettura)
        End Sub

        ''' <summary>
        ''' Costruttore con parametri.
        ''' </summary>
        ''' <param name="tab">La tabella da copiare.</param>
        ''' <param name="sl">Lo stato compilato: se ''True'' la tabella in sola lettura.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal tab As TabellaCap6p4pVI, ByVal sl As Boolean)
            ' The copy does not run Predefinita; the R3 value comes from tab. sl sets the
            ' read-only state independently of tab's own.
            m_ron = sl
            Me.m_r3_gt = tab.m_r3_gt
        End Sub
        ''' <summary>
        ''' Se ''True'' la tabella è in sola lettura.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property SolaLettura() As Boolean
            Get
                Return Me.m_ron
            End Get
        End Property
        ''' <summary>
        ''' Property indicizzata per l'accesso ai dati della tabella.
        ''' </summary>
        ''' <param name="cr">La colonna delle resistenze.</param>
        ''' <value>Un valore positivo.</value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Default Public Property GammaT(ByVal cr As ColonnaResistenza) As Double
            Get
                ' Every column except R3 reads as a fixed 1, whatever has been assigned to it.
                Select Case cr
                    Case ColonnaResistenza.R3
                        Return Me.m_r3_gt
                    Case Else
                        Return 1
                End Select
            End Get
            Set(ByVal value As Double)
                ' The read-only check precedes the column switch. A read-only table therefore
                ' throws for every column, including those whose value is fixed at 1.
                If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                ' Only R3 is stored. Assignments to any other column are accepted and
                ' discarded, and that column keeps reading 1.
                Select Case cr
                    Case ColonnaResistenza.R3
                        Me.m_r3_gt = value
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Imposta per tutti i valori della tabella i valori predefiniti.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub ImpostaValoriPredefiniti()
            ' Resetting counts as a write, so a read-only table refuses it.
            If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
            Me.Predefinita()
        End Sub

        ''' <summary>
        ''' Imposta per tutti i valori della tabella i valori unitari.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub ImpostaValoriUnitari()
            If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
            Me.Unitari()
        End Sub

        ''' <summary>
        ''' The default R3 factor is 1.3, restored by ImpostaValoriPredefiniti.
        ''' </summary>
        Private Sub Predefinita()
            Me.m_r3_gt = 1.3
        End Sub
        ''' <summary>
        ''' The unit value sets R3 to 1, the same value every other column always returns.
        ''' </summary>
        Private Sub Unitari()
            Me.m_r3_gt = 1
        End Sub

    End Class ' TabellaCap6p4pVI

    ''' <summary>
    ''' Classe corrispondente alla tabella 6.5.pI delle NTC.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class TabellaCap6p5pI
        ''' <summary>
        ''' Table 6.5.pI stores four R3 factors, one per property: GammaCapPor, which is the
        ''' default indexer, GammaSco, GammaRib and GammaTerVal. Each reads 1 for any other
        ''' column.
        ''' </summary>
        Private m_ron As Boolean
        Private m_r3_grcp As Double
        Private m_r3_grsc As Double
        Private m_r3_grri As Double
        Private m_r3_grtv As Double
        ''' <summary>
        ''' Costruttore senza parametri. La tabella può essere modificata.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            Me.New(False)
        End Sub

        ''' <summary>
        ''' Costruttore con parametri.
        ''' </summary>
        ''' <param name="sl">Lo stato compilato: se ''True'' la tabella in sola lettura.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal sl As Boolean)
            ' The private Predefinita ignores m_ron, so a read-only table still starts with
            ' the defaults.
            Me.Predefinita()
            m_ron = sl
        End Sub

        ''' <summary>
        ''' Costruttore, il solalettura è quella della tabella di partenza
        ''' </summary>
        ''' <param name="tab">La tabella da copiare.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal tab As TabellaCap6p5pI)
            ' tab.SolaLettura is read first, so a Nothing tab throws NullReferenceException
            ' here.
            Me.New(tab, tab.SolaLettura)
        End Sub

        ''' <summary>
        ''' Costruttore con parametri.
        ''' </summary>
        ''' <param name="tab">La tabella da copiare.</param>
        ''' <param name="sl">Lo stato compilato: se ''True'' la tabella in sola lettura.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal tab As TabellaCap6p5pI, ByVal sl As Boolean)
            ' sl is taken as given rather than from tab. All four R3 values are copied, and
            ' Predefinita is not run.
            m_ron = sl
            Me.m_r3_grcp = tab.m_r3_grcp
            Me.m_r3_grsc = tab.m_r3_grsc
            Me.m_r3_grri = tab.m_r3_grri
            Me.m_r3_grtv = tab.m_r3_grtv
        End Sub
        ''' <summary>
        ''' Se ''True'' la tabella è in sola lettura.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property SolaLettura() As Boolean
            Get
                Return Me.m_ron
            End Get
        End Property
        ''' <summary>
        ''' Property indicizzata per l'accesso ai dati della tabella.
        ''' </summary>
        ''' <param name="cr">La colonna delle resistenze.</param>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Default Public Property GammaCapPor(ByVal cr As ColonnaResistenza) As Double
            Get
                Select Case cr
                    Case ColonnaResistenza.R3
                        Return Me.m_r3_grcp
                    Case Else
                        Return 1
                End Select
            End Get
            Set(ByVal value As Double)
                ' Checked before the column test, so a read-only table throws even for columns
                ' whose writes would be ignored.
                If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                ' Only R3 is stored. Writes to other columns are dropped silently.
                Select Case cr
                    Case ColonnaResistenza.R3
                        Me.m_r3_grcp = value
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Property indicizzata per l'accesso ai dati della tabella.
        ''' </summary>
        ''' <param name="cr">La colonna delle resistenze.</param>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property GammaSco(ByVal cr As ColonnaResistenza) As Double
            Get
                Select Case cr
                    Case ColonnaResistenza.R3
                        Return Me.m_r3_grsc
                    Case Else
                        Return 1
                End Select
            End Get
            Set(ByVal value As Double)
                If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                Select Case cr
                    Case ColonnaResistenza.R3
                        Me.m_r3_grsc = value
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Property indicizzata per l'accesso ai dati della tabella.
        ''' </summary>
        ''' <param name="cr">La colonna delle resistenze.</param>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property GammaRib(ByVal cr As ColonnaResistenza) As Double
            Get
                Select Case cr
                    Case ColonnaResistenza.R3
                        Return Me.m_r3_grri
                    Case Else
                        Return 1
                End Select
            End Get
            Set(ByVal value As Double)
                If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                Select Case cr
                    Case ColonnaResistenza.R3
                        Me.m_r3_grri = value
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Property indicizzata per l'accesso ai dati della tabella.
        ''' </summary>
        ''' <param name="cr">La colonna delle resistenze.</param>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property GammaTerVal(ByVal cr As ColonnaResistenza) As Double
            Get
                Select Case cr
                    Case ColonnaResistenza.R3
                        Return Me.m_r3_grtv
                    Case Else
                        Return 1
                End Select
            End Get
            Set(ByVal value As Double)
                If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                Select Case cr
                    Case ColonnaResistenza.R3
                        Me.m_r3_grtv = value
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Imposta per tutti i valori della tabella i valori predefiniti.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub ImpostaValoriPredefiniti()
            If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
            Me.Predefinita()
        End Sub

        ''' <summary>
        ''' Imposta per tutti i valori della tabella i valori unitari.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub ImpostaValoriUnitari()
            If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
            Me.Unitari()
        End Sub

        ''' <summary>
        ''' R3 defaults are 1.4 for m_r3_grcp, 1.1 for m_r3_grsc, 1.15 for m_r3_grri and 1.4 for
        ''' m_r3_grtv.
        ''' </summary>
        Private Sub Predefinita()
            Me.m_r3_grcp = 1.4
            Me.m_r3_grsc = 1.1
            Me.m_r3_grri = 1.15
            Me.m_r3_grtv = 1.4
        End Sub
        Private Sub Unitari()
            Me.m_r3_grcp = 1
            Me.m_r3_grsc = 1
            Me.m_r3_grri = 1
            Me.m_r3_grtv = 1
        End Sub

    End Class ' TabellaCap6p5pI

    ''' <summary>
    ''' Classe corrispondente alla tabella 6.6.pI delle NTC.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class TabellaCap6p6pI
        ''' <summary>
        ''' Table 6.6.pI has two factors with no column index, GammaTem and GammaPer. Both
        ''' setters and both reset methods throw when the table is read-only.
        ''' </summary>
        Private m_ron As Boolean
        Private m_grat As Double
        Private m_grap As Double
        ''' <summary>
        ''' Costruttore senza parametri. La tabella può essere modificata.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            Me.New(False)
        End Sub

        ''' <summary>
        ''' Costruttore con parametri.
        ''' </summary>
        ''' <param name="sl">Lo stato compilato: se ''True'' la tabella in sola lettura.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal sl As Boolean)
            Me.Predefinita()
            m_ron = sl
        End Sub

        ''' <summary>
        ''' Costruttore, il solalettura è quella della tabella di partenza
        ''' </summary>
        ''' <param name="tab">La tabella da copiare.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal tab As TabellaCap6p6pI)
            Me.New(tab, tab.SolaLettura)
        End Sub

        ''' <summary>
        ''' Costruttore con parametri.
        ''' </summary>
        ''' <param name="tab">La tabella da copiare.</param>
        ''' <param name="sl">Lo stato compilato: se ''True'' la tabella in sola lettura.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal tab As TabellaCap6p6pI, ByVal sl As Boolean)
            ' sl is taken from the caller. Both factors are copied from tab, and a Nothing tab
            ' throws NullReferenceException.
            m_ron = sl
            Me.m_grat = tab.m_grat
            Me.m_grap = tab.m_grap
        End Sub
        ''' <summary>
        ''' Se ''True'' la tabella è in sola lettura.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property SolaLettura() As Boolean
            Get
                Return Me.m_ron
            End Get
        End Property
        ''' <summary>
        ''' Coefficiente gamma T.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property GammaTem() As Double
            Get
                Return Me.m_grat
            End Get
            Set(ByVal value As Double)
                If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                Me.m_grat = value
            End Set
        End Property
        ''' <summary>
        ''' Coefficiente gamma P.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property GammaPer() As Double
            Get
                Return Me.m_grap
            End Get
            Set(ByVal value As Double)
                If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                Me.m_grap = value
            End Set
        End Property

        ''' <summary>
        ''' Imposta per tutti i valori della tabella i valori predefiniti.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub ImpostaValoriPredefiniti()
            If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
            Me.Predefinita()
        End Sub

        ''' <summary>
        ''' Imposta per tutti i valori della tabella i valori unitari.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub ImpostaValoriUnitari()
            If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
            Me.Unitari()
        End Sub

        ''' <summary>
        ''' Defaults are GammaTem 1.1 and GammaPer 1.2.
        ''' </summary>
        Private Sub Predefinita()
            Me.m_grat = 1.1
            Me.m_grap = 1.2
        End Sub
        Private Sub Unitari()
            Me.m_grat = 1
            Me.m_grap = 1
        End Sub

    End Class ' TabellaCap6p6pI

    ''' <summary>
    ''' Classe corrispondente alla tabella 6.6.pII delle NTC.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class TabellaCap6p6pII
        ''' <summary>
        ''' Table 6.6.pII is a variable-length list of rows (N, CsiA1, CsiA2), addressed by
        ''' position from 0 to NumeroCoppie - 1, not by N. N values are not checked for order or
        ''' duplicates.
        ''' </summary>
        Private m_ron As Boolean
        ''' <summary>
        ''' Class che rappresenta una tupla della tabella.
        ''' </summary>
        ''' <remarks></remarks>
        Friend Class Tupla

            Private m_n As Integer
            Private m_csia1 As Double
            Private m_csia2 As Double

            ''' <summary>
            ''' Costruttore vuoto.
            ''' </summary>
            ''' <remarks></remarks>
            Public Sub New()
                ' Rows added by NumeroCoppie use this constructor, so they start as N = 1 with
                ' both coefficients 1.
                Me.New(1, 1, 1)
            End Sub

            Friend Sub New(ByVal n As Integer, ByVal csia1 As Double, ByVal csia2 As Double)
                Me.m_n = n
                Me.m_csia1 = csia1
                Me.m_csia2 = csia2
            End Sub

            ''' <summary>
            ''' Reading t's private fields is allowed because both objects are of the same
            ''' class. A Nothing t throws NullReferenceException.
            ''' </summary>
            Friend Sub New(ByVal t As TabellaCap6p6pII.Tupla)
                Me.m_n = t.m_n
                Me.m_csia1 = t.m_csia1
                Me.m_csia2 = t.m_csia2
            End Sub
            ''' <summary>
            ''' Indica il numero di pali cui fa riferimento la terna: coefficienti CsiA1 e CsiA2.
            ''' </summary>
            ''' <value></value>
            ''' <returns></returns>
            ''' <remarks></remarks>
            Public Property N() As Integer
                Get
                    Return Me.m_n
                End Get
                Set(ByVal value As Integer)
                    Me.m_n = value
                End Set
            End Property
            ''' <summary>
            ''' Prima coppia relativa alla resistenza alla punta del blocco: CsiA1.
            ''' </summary>
            ''' <value></value>
            ''' <returns></returns>
            ''' <remarks></remarks>
            Public Property CsiA1() As Double
                Get
                    Return Me.m_csia1
                End Get
                Set(ByVal value As Double)
                    Me.m_csia1 = value
                End Set
            End Property
            ''' <summary>
            ''' Seconda coppia relativa alla resistenza alla punta del blocco: CsiA2.
            ''' </summary>
            ''' <value></value>
            ''' <returns></returns>
            ''' <remarks></remarks>
            Public Property CsiA2() As Double
                Get
                    Return Me.m_csia2
                End Get
                Set(ByVal value As Double)
                    Me.m_csia2 = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' Lista delle tuple.
        ''' </summary>
        ''' <remarks></remarks>
        Private m_lva As List(Of Tupla)
        ''' <summary>
        ''' Costruttore senza parametri. La tabella può essere modificata.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            Me.New(False)
        End Sub

        ''' <summary>
        ''' Costruttore con parametri.
        ''' </summary>
        ''' <param name="sl">Lo stato compilato: se ''True'' la tabella in sola lettura.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal sl As Boolean)
            ' Predefinita also creates the list. Without this call m_lva would be Nothing and
            ' every member would throw. It ignores m_ron, so a read-only table still starts
            ' with the default rows.
            Me.Predefinita()
            m_ron = sl
        End Sub

        ''' <summary>
        ''' Costruttore, il solalettura è quella della tabella di partenza
        ''' </summary>
        ''' <param name="tab">La tabella da copiare.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal tab As TabellaCap6p6pII)
            Me.New(tab, tab.SolaLettura)
        End Sub

        ''' <summary>
        ''' Costruttore con parametri.
        ''' </summary>
        ''' <param name="tab">La tabella da copiare.</param>
        ''' <param name="sl">Lo stato compilato: se ''True'' la tabella in sola lettura.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal tab As TabellaCap6p6pII, ByVal sl As Boolean)
            ' sl comes from the caller, not from tab.
            m_ron = sl
            ' Each row is copied through the Tupla copy constructor, so edits to the new table
            ' never reach the rows of tab. A Nothing tab throws NullReferenceException on the
            ' first access.
            Me.m_lva = New List(Of Tupla)(tab.m_lva.Count)
            For i As Integer = 0 To tab.m_lva.Count - 1
                Me.m_lva.Add(New Tupla(tab.m_lva(i)))
            Next
        End Sub
        ''' <summary>
        ''' Se ''True'' la tabella è in sola lettura.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property SolaLettura() As Boolean
            Get
                Return Me.m_ron
            End Get
        End Property
        ''' <summary>
        ''' Numero di coppie componenti la terna.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property NumeroCoppie() As Integer
            Get
                Return Me.m_lva.Count
            End Get
            Set(ByVal value As Integer)
                ' The read-only check comes first, so a read-only table throws even when the
                ' requested count equals the current one.
                If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                ' Zero or a negative count empties the table rather than throwing. Growing
                ' appends rows from the parameterless Tupla constructor, so every new row has
                ' N = 1 and both coefficients 1, even if a row with N = 1 already exists.
                ' Shrinking always drops rows from the end. With the three default rows,
                ' setting 5 adds two (1, 1, 1) rows, and setting 1 keeps only the first row.
                If value <= 0 Then
                    Me.m_lva.Clear()
                ElseIf value > Me.m_lva.Count Then
                    Do While value > Me.m_lva.Count
                        Me.m_lva.Add(New Tupla)
                    Loop
                ElseIf value < Me.m_lva.Count Then
                    Do While value < Me.m_lva.Count
                        Me.m_lva.RemoveAt(Me.m_lva.Count - 1)
                    Loop
                End If
            End Set
        End Property
        ''' <summary>
        ''' Property indicizzata per l'accesso ai dati della tabella.
        ''' </summary>
        ''' <param name="i">L'indice, ossia il numero della coppia da 0 a N-1.</param>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Default Public Property N(ByVal i As Integer) As Integer
            Get
                ' i is a position in the list, not the N stored in the row. An index outside 0
                ' to NumeroCoppie - 1 makes the list throw ArgumentOutOfRangeException.
                Return Me.m_lva(i).N
            End Get
            Set(ByVal value As Integer)
                ' The read-only check runs before the index is used. A read-only table
                ' therefore raises NotSupportedException even for an index out of range.
                If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                Me.m_lva(i).N = value
            End Set
        End Property
        ''' <summary>
        ''' Property indicizzata per l'accesso ai dati della tabella.
        ''' </summary>
        ''' <param name="i">L'indice, ossia il numero della coppia da 0 a N-1.</param>
        ''' <value>maggiore o uguale a 1,0</value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CsiA1(ByVal i As Integer) As Double
            Get
                Return Me.m_lva(i).CsiA1
            End Get
            Set(ByVal value As Double)
                If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                Me.m_lva(i).CsiA1 = value
            End Set
        End Property
        ''' <summary>
        ''' Property indicizzata per l'accesso ai dati della tabella.
        ''' </summary>
        ''' <param name="i">L'indice, ossia il numero della coppia da 0 a N-1.</param>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CsiA2(ByVal i As Integer) As Double
            Get
                Return Me.m_lva(i).CsiA2
            End Get
            Set(ByVal value As Double)
                If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                Me.m_lva(i).CsiA2 = value
            End Set
        End Property

        ''' <summary>
        ''' Proprietà per l'accesso ai dati della tabella.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend ReadOnly Property Dati() As List(Of Tupla)
            Get
                ' Returns the table's own list, not a copy. Edits made through it change this
                ' table directly.
                Return Me.m_lva
            End Get
        End Property

        ''' <summary>
        ''' Imposta per tutti i valori della tabella i valori predefiniti.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub ImpostaValoriPredefiniti()
            If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
            Me.Predefinita()
        End Sub

        ''' <summary>
        ''' Imposta per tutti i valori della tabella i valori unitari.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub ImpostaValoriUnitari()
            If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
            Me.Unitari()
        End Sub

        Private Sub Predefinita()
            ' A new list object replaces the old one. A reference taken earlier from Dati
            ' therefore no longer follows the table after ImpostaValoriPredefiniti or
            ' ImpostaValoriUnitari. Default rows are N = 1, 2, 3, with CsiA1 1.5, 1.4, 1.3 and
            ' CsiA2 1.5, 1.3, 1.2.
            Me.m_lva = New List(Of Tupla)(3)
            Me.m_lva.Add(New Tupla(1, 1.5, 1.5))
            Me.m_lva.Add(New Tupla(2, 1.4, 1.3))
            Me.m_lva.Add(New Tupla(3, 1.3, 1.2))
        End Sub

        Private Sub Unitari()
            ' The unit table has only two rows, N = 1 and N = 10, so NumeroCoppie drops from 3
            ' to 2 after ImpostaValoriUnitari. Every coefficient is 1.
            Me.m_lva = New List(Of Tupla)(2)
            Me.m_lva.Add(New Tupla(1, 1, 1))
            Me.m_lva.Add(New Tupla(10, 1, 1))
        End Sub
    End Class

    ''' <summary>
    ''' Classe corrispondente alla tabella 6.6.pIII delle NTC.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class TabellaCap6p6pIII
        ''' <summary>
        ''' Table 6.6.pIII has the same shape as 6.6.pII, with coefficients CsiA3 and CsiA4.
        ''' Rows are addressed by list position, and N values are not checked.
        ''' </summary>
        Private m_ron As Boolean
        ''' <summary>
        ''' Class che rappresenta una tupla della tabella.
        ''' </summary>
        ''' <remarks></remarks>
        Friend Class Tupla

            Private m_n As Integer
            Private m_csia3 As Double
            Private m_csia4 As Double

            ''' <summary>
            ''' Costruttore vuoto.
            ''' </summary>
            ''' <remarks></remarks>
            Public Sub New()
                ' Rows added by NumeroCoppie use this constructor, so they start as N = 1 with
                ' both coefficients 1.
                Me.New(1, 1, 1)
            End Sub

            Friend Sub New(ByVal n As Integer, ByVal csia3 As Double, ByVal csia4 As Double)
                Me.m_n = n
                Me.m_csia3 = csia3
                Me.m_csia4 = csia4
            End Sub

            Friend Sub New(ByVal t As TabellaCap6p6pIII.Tupla)
                Me.m_n = t.m_n
                Me.m_csia3 = t.m_csia3
                Me.m_csia4 = t.m_csia4
            End Sub
            ''' <summary>
            ''' Indica il numero di pali cui fa riferimento la terna: coefficienti CsiA3 e CsiA4.
            ''' </summary>
            ''' <value></value>
            ''' <returns></returns>
            ''' <remarks></remarks>
            Public Property N() As Integer
                Get
                    Return Me.m_n
                End Get
                Set(ByVal value As Integer)
                    Me.m_n = value
                End Set
            End Property
            ''' <summary>
            ''' Prima coppia relativa alla resistenza laterale: CsiA3.
            ''' </summary>
            ''' <value></value>
            ''' <returns></returns>
            ''' <remarks></remarks>
            Public Property CsiA3() As Double
                Get
                    Return Me.m_csia3
                End Get
                Set(ByVal value As Double)
                    Me.m_csia3 = value
                End Set
            End Property
            ''' <summary>
            ''' Seconda coppia relativa alla resistenza laterale: CsiA4.
            ''' </summary>
            ''' <value></value>
            ''' <returns></returns>
            ''' <remarks></remarks>
            Public Property CsiA4() As Double
                Get
                    Return Me.m_csia4
                End Get
                Set(ByVal value As Double)
                    Me.m_csia4 = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' Lista delle tuple.
        ''' </summary>
        ''' <remarks></remarks>
        Private m_lva As List(Of Tupla)
        ''' <summary>
        ''' Costruttore senza parametri. La tabella può essere modificata.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            Me.New(False)
        End Sub

        ''' <summary>
        ''' Costruttore con parametri.
        ''' </summary>
        ''' <param name="sl">Lo stato compilato: se ''True'' la tabella in sola lettura.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal sl As Boolean)
            ' Predefinita also creates the list, so this call must come before any access to
            ' m_lva. It ignores m_ron, so a read-only table is still filled with defaults.
            Me.Predefinita()
            m_ron = sl
        End Sub

        ''' <summary>
        ''' Costruttore, il solalettura è quella della tabella di partenza
        ''' </summary>
        ''' <param name="tab">La tabella da copiare.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal tab As TabellaCap6p6pIII)
            Me.New(tab, tab.SolaLettura)
        End Sub

        ''' <summary>
        ''' Costruttore con parametri.
        ''' </summary>
        ''' <param name="tab">La tabella da copiare.</param>
        ''' <param name="sl">Lo stato compilato: se ''True'' la tabella in sola lettura.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal tab As TabellaCap6p6pIII, ByVal sl As Boolean)
            ' sl comes from the caller, not from tab.
            m_ron = sl
            ' Rows are copied one by one into a new list, so the two tables share no Tupla
            ' objects. A Nothing tab throws NullReferenceException.
            Me.m_lva = New List(Of Tupla)(tab.m_lva.Count)
            For i As Integer = 0 To tab.m_lva.Count - 1
                Me.m_lva.Add(New Tupla(tab.m_lva(i)))
            Next
        End Sub
        ''' <summary>
        ''' Se ''True'' la tabella è in sola lettura.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property SolaLettura() As Boolean
            Get
                Return Me.m_ron
            End Get
        End Property
        ''' <summary>
        ''' Numero di coppie componenti la terna.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property NumeroCoppie() As Integer
            Get
                Return Me.m_lva.Count
            End Get
            Set(ByVal value As Integer)
                If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                ' Zero or a negative count empties the table rather than throwing. Growing
                ' appends (1, 1, 1) rows, so N values can repeat. Shrinking removes rows from
                ' the end. With the five default rows, setting 2 keeps only the rows for N = 1
                ' and N = 2.
                If value <= 0 Then
                    Me.m_lva.Clear()
                ElseIf value > Me.m_lva.Count Then
                    Do While value > Me.m_lva.Count
                        Me.m_lva.Add(New Tupla)
                    Loop
                ElseIf value < Me.m_lva.Count Then
                    Do While value < Me.m_lva.Count
                        Me.m_lva.RemoveAt(Me.m_lva.Count - 1)
                    Loop
                End If
            End Set
        End Property
        ''' <summary>
        ''' Property indicizzata per l'accesso ai dati della tabella.
        ''' </summary>
        ''' <param name="i">L'indice, ossia il numero della coppia da 0 a N-1.</param>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Default Public Property N(ByVal i As Integer) As Integer
            Get
                ' i is a list position from 0 to NumeroCoppie - 1, not the row's N. Any other
                ' index makes the list throw ArgumentOutOfRangeException.
                Return Me.m_lva(i).N
            End Get
            Set(ByVal value As Integer)
                ' The read-only check runs before the index is used, so a read-only table
                ' throws NotSupportedException even for a bad index.
                If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                Me.m_lva(i).N = value
            End Set
        End Property
        ''' <summary>
        ''' Property indicizzata per l'accesso ai dati della tabella.
        ''' </summary>
        ''' <param name="i">L'indice, ossia il numero della coppia da 0 a N-1.</param>
        ''' <value>maggiore o uguale a 0,0</value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CsiA3(ByVal i As Integer) As Double
            Get
                Return Me.m_lva(i).CsiA3
            End Get
            Set(ByVal value As Double)
                If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                Me.m_lva(i).CsiA3 = value
            End Set
        End Property
        ''' <summary>
        ''' Property indicizzata per l'accesso ai dati della tabella.
        ''' </summary>
        ''' <param name="i">L'indice, ossia il numero della coppia da 0 a N-1.</param>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CsiA4(ByVal i As Integer) As Double
            Get
                Return Me.m_lva(i).CsiA4
            End Get
            Set(ByVal value As Double)
                If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                Me.m_lva(i).CsiA4 = value
            End Set
        End Property

        ''' <summary>
        ''' Proprietà per l'accesso ai dati della tabella.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend ReadOnly Property Dati() As List(Of Tupla)
            Get
                ' Returns the table's own list, not a copy. The reference is replaced whenever
                ' Predefinita or Unitari runs.
                Return Me.m_lva
            End Get
        End Property

        ''' <summary>
        ''' Imposta per tutti i valori della tabella i valori predefiniti.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub ImpostaValoriPredefiniti()
            If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
            Me.Predefinita()
        End Sub

        ''' <summary>
        ''' Imposta per tutti i valori della tabella i valori unitari.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub ImpostaValoriUnitari()
            If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
            Me.Unitari()
        End Sub

        Private Sub Predefinita()
            ' A new list object replaces the old one, so earlier references from Dati become
            ' stale. Default rows are N = 1 to 5. CsiA3 falls by 0.05 per row from 1.8 to 1.6.
            ' CsiA4 goes 1.8, 1.7, 1.65, 1.6, 1.55, so its first step is 0.1 and the later
            ' ones 0.05.
            Me.m_lva = New List(Of Tupla)(5)
            Me.m_lva.Add(New Tupla(1, 1.8, 1.8))
            Me.m_lva.Add(New Tupla(2, 1.75, 1.7))
            Me.m_lva.Add(New Tupla(3, 1.7, 1.65))
            Me.m_lva.Add(New Tupla(4, 1.65, 1.6))
            Me.m_lva.Add(New Tupla(5, 1.6, 1.55))
        End Sub

        Private Sub Unitari()
            ' The unit table has only two rows, N = 1 and N = 10, so NumeroCoppie drops from 5
            ' to 2. Every coefficient is 1.
            Me.m_lva = New List(Of Tupla)(2)
            Me.m_lva.Add(New Tupla(1, 1, 1))
            Me.m_lva.Add(New Tupla(10, 1, 1))
        End Sub
    End Class

    ''' <summary>
    ''' Classe corrispondente alla tabella 6.8.pI delle NTC.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class TabellaCap6p8pI
        ''' <summary>
        ''' Table 6.8.pI stores a single factor, and for column R2 rather than R3. Every other
        ''' column, R3 included, reads 1.
        ''' </summary>
        Private m_ron As Boolean
        Private m_r2_gfs As Double
        ''' <summary>
        ''' Costruttore senza parametri. La tabella può essere modificata.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            Me.New(False)
        End Sub

        ''' <summary>
        ''' Costruttore con parametri.
        ''' </summary>
        ''' <param name="sl">Lo stato compilato: se ''True'' la tabella in sola lettura.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal sl As Boolean)
            Me.Predefinita()
            m_ron = sl
        End Sub

        ''' <summary>
        ''' Costruttore, il solalettura è quella della tabella di partenza
        ''' </summary>
        ''' <param name="tab">La tabella da copiare.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal tab As TabellaCap6p8pI)
            Me.New(tab, tab.SolaLettura)
        End Sub

        ''' <summary>
        ''' Costruttore con parametri.
        ''' </summary>
        ''' <param name="tab">La tabella da copiare.</param>
        ''' <param name="sl">Lo stato compilato: se ''True'' la tabella in sola lettura.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal tab As TabellaCap6p8pI, ByVal sl As Boolean)
            m_ron = sl
            Me.m_r2_gfs = tab.m_r2_gfs
        End Sub
        ''' <summary>
        ''' Se ''True'' la tabella è in sola lettura.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property SolaLettura() As Boolean
            Get
                Return Me.m_ron
            End Get
        End Property
        ''' <summary>
        ''' Property indicizzata per l'accesso ai dati della tabella.
        ''' </summary>
        ''' <param name="cr">La colonna delle resistenze.</param>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Default Public Property GammaFronti(ByVal cr As ColonnaResistenza) As Double
            Get
                Select Case cr
                    Case ColonnaResistenza.R2
                        Return Me.m_r2_gfs
                    Case Else
                        Return 1
                End Select
            End Get
            Set(ByVal value As Double)
                ' Checked before the column test, so a read-only table refuses writes to every
                ' column.
                If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                ' Only R2 is stored. Writes to other columns are dropped without error.
                Select Case cr
                    Case ColonnaResistenza.R2
                        Me.m_r2_gfs = value
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Imposta per tutti i valori della tabella i valori predefiniti.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub ImpostaValoriPredefiniti()
            If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
            Me.Predefinita()
        End Sub

        ''' <summary>
        ''' Imposta per tutti i valori della tabella i valori unitari.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub ImpostaValoriUnitari()
            If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
            Me.Unitari()
        End Sub

        ''' <summary>
        ''' The default R2 factor is 1.1.
        ''' </summary>
        Private Sub Predefinita()
            Me.m_r2_gfs = 1.1
        End Sub
        Private Sub Unitari()
            Me.m_r2_gfs = 1
        End Sub

    End Class ' TabellaCap6p8pI

    ''' <summary>
    ''' Classe corrispondente alla tabella 7.11.pII delle NTC.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class TabellaCap7p11pII
        ''' <summary>
        ''' Table 7.11.pII stores three R3 factors: GammaCapPor, which is the default indexer,
        ''' GammaSco and GammaSupLat. All other columns read 1, and writes to them are
        ''' discarded.
        ''' </summary>
        Private m_ron As Boolean
        Private m_r3_grcp As Double
        Private m_r3_grsc As Double
        Private m_r3_grsl As Double
        ''' <summary>
        ''' Costruttore senza parametri. La tabella può essere modificata.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            Me.New(False)
        End Sub

        ''' <summary>
        ''' Costruttore con parametri.
        ''' </summary>
        ''' <param name="sl">Lo stato compilato: se ''True'' la tabella in sola lettura.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal sl As Boolean)
            Me.Predefinita()
            m_ron = sl
        End Sub

        ''' <summary>
        ''' Costruttore, il solalettura è quella della tabella di partenza
        ''' </summary>
        ''' <param name="tab">La tabella da copiare.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal tab As TabellaCap7p11pII)
            Me.New(tab, tab.SolaLettura)
        End Sub

        ''' <summary>
        ''' Costruttore con parametri.
        ''' </summary>
        ''' <param name="tab">La tabella da copiare.</param>
        ''' <param name="sl">Lo stato compilato: se ''True'' la tabella in sola lettura.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal tab As TabellaCap7p11pII, ByVal sl As Boolean)
            ' sl is taken from the caller. The three R3 values are copied from tab, and a
            ' Nothing tab throws NullReferenceException.
            m_ron = sl
            Me.m_r3_grcp = tab.m_r3_grcp
            Me.m_r3_grsc = tab.m_r3_grsc
            Me.m_r3_grsl = tab.m_r3_grsl
        End Sub
        ''' <summary>
        ''' Se ''True'' la tabella è in sola lettura.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property SolaLettura() As Boolean
            Get
                Return Me.m_ron
            End Get
        End Property

        ''' <summary>
        ''' Property indicizzata per l'accesso ai dati della tabella.
        ''' </summary>
        ''' <param name="cr">La colonna delle resistenze.</param>
        ''' <value>Coefficiente positivo.</value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Default Public Property GammaCapPor(ByVal cr As ColonnaResistenza) As Double
            Get
                Select Case cr
                    Case ColonnaResistenza.R3
                        Return Me.m_r3_grcp
                    Case Else
                        Return 1
                End Select
            End Get
            Set(ByVal value As Double)
                ' The read-only check comes before the column test, so it applies to every
                ' column.
                If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                Select Case cr
                    Case ColonnaResistenza.R3
                        Me.m_r3_grcp = value
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Property indicizzata per l'accesso ai dati della tabella.
        ''' </summary>
        ''' <param name="cr">La colonna delle resistenze.</param>
        ''' <value> Coefficiente positivo.</value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property GammaSco(ByVal cr As ColonnaResistenza) As Double
            Get
                Select Case cr
                    Case ColonnaResistenza.R3
                        Return Me.m_r3_grsc
                    Case Else
                        Return 1
                End Select
            End Get
            Set(ByVal value As Double)
                If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                Select Case cr
                    Case ColonnaResistenza.R3
                        Me.m_r3_grsc = value
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Property indicizzata per l'accesso ai dati della tabella.
        ''' </summary>
        ''' <param name="cr">La colonna delle resistenze.</param>
        ''' <value></value>
        ''' <returns> Coefficiente positivo.</returns>
        ''' <remarks></remarks>
        Public Property GammaSupLat(ByVal cr As ColonnaResistenza) As Double
            Get
                Select Case cr
                    Case ColonnaResistenza.R3
                        Return Me.m_r3_grsl
                    Case Else
                        Return 1
                End Select
            End Get
            Set(ByVal value As Double)
                If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                Select Case cr
                    Case ColonnaResistenza.R3
                        Me.m_r3_grsl = value
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Imposta per tutti i valori della tabella i valori predefiniti.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub ImpostaValoriPredefiniti()
            If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
            Me.Predefinita()
        End Sub

        ''' <summary>
        ''' Imposta per tutti i valori della tabella i valori unitari.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub ImpostaValoriUnitari()
            If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
            Me.Unitari()
        End Sub

        ''' <summary>
        ''' R3 defaults are 2.3 for m_r3_grcp, 1.1 for m_r3_grsc and 1.3 for m_r3_grsl.
        ''' </summary>
        Private Sub Predefinita()
            Me.m_r3_grcp = 2.3
            Me.m_r3_grsc = 1.1
            Me.m_r3_grsl = 1.3
        End Sub
        Private Sub Unitari()
            Me.m_r3_grcp = 1
            Me.m_r3_grsc = 1
            Me.m_r3_grsl = 1
        End Sub

    End Class ' TabellaCap7p11pII

    ''' <summary>
    ''' Classe corrispondente alla tabella 7.11.pIII delle NTC.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class TabellaCap7p11pIII
        ''' <summary>
        ''' Table 7.11.pIII has the same four R3 members as 6.5.pI but its own defaults. All
        ''' other columns read 1.
        ''' </summary>
        Private m_ron As Boolean
        Private m_r3_grcp As Double
        Private m_r3_grsc As Double
        Private m_r3_grri As Double
        Private m_r3_grtv As Double
        ''' <summary>
        ''' Costruttore senza parametri. La tabella può essere modificata.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            Me.New(False)
        End Sub

        ''' <summary>
        ''' Costruttore con parametri.
        ''' </summary>
        ''' <param name="sl">Lo stato compilato: se ''True'' la tabella in sola lettura.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal sl As Boolean)
            Me.Predefinita()
            m_ron = sl
        End Sub

        ''' <summary>
        ''' Costruttore, il solalettura è quella della tabella di partenza
        ''' </summary>
        ''' <param name="tab">La tabella da copiare.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal tab As TabellaCap7p11pIII)
            Me.New(tab, tab.SolaLettura)
        End Sub

        ''' <summary>
        ''' Costruttore con parametri.
        ''' </summary>
        ''' <param name="tab">La tabella da copiare.</param>
        ''' <param name="sl">Lo stato compilato: se ''True'' la tabella in sola lettura.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal tab As TabellaCap7p11pIII, ByVal sl As Boolean)
            ' sl is taken from the caller. The four R3 values are copied from tab, and a
            ' Nothing tab throws NullReferenceException.
            m_ron = sl
            Me.m_r3_grcp = tab.m_r3_grcp
            Me.m_r3_grsc = tab.m_r3_grsc
            Me.m_r3_grri = tab.m_r3_grri
            Me.m_r3_grtv = tab.m_r3_grtv
        End Sub
        ''' <summary>
        ''' Se ''True'' la tabella è in sola lettura.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property SolaLettura() As Boolean
            Get
                Return Me.m_ron
            End Get
        End Property

        ''' <summary>
        ''' Property indicizzata per l'accesso ai dati della tabella.
        ''' </summary>
        ''' <param name="cr">La colonna delle resistenze.</param>
        ''' <value>Coefficiente positivo.</value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Default Public Property GammaCapPor(ByVal cr As ColonnaResistenza) As Double
            Get
                Select Case cr
                    Case ColonnaResistenza.R3
                        Return Me.m_r3_grcp
                    Case Else
                        Return 1
                End Select
            End Get
            Set(ByVal value As Double)
                ' The read-only check comes before the column test, so a read-only table
                ' refuses writes to every column.
                If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                ' Only R3 is stored. Writes to other columns leave them at 1.
                Select Case cr
                    Case ColonnaResistenza.R3
                        Me.m_r3_grcp = value
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Property indicizzata per l'accesso ai dati della tabella.
        ''' </summary>
        ''' <param name="cr">La colonna delle resistenze.</param>
        ''' <value>Coefficiente positivo.</value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property GammaSco(ByVal cr As ColonnaResistenza) As Double
            Get
                Select Case cr
                    Case ColonnaResistenza.R3
                        Return Me.m_r3_grsc
                    Case Else
                        Return 1
                End Select
            End Get
            Set(ByVal value As Double)
                If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                Select Case cr
                    Case ColonnaResistenza.R3
                        Me.m_r3_grsc = value
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Property indicizzata per l'accesso ai dati della tabella.
        ''' </summary>
        ''' <param name="cr">La colonna delle resistenze.</param>
        ''' <value>Coefficiente positivo.</value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property GammaRib(ByVal cr As ColonnaResistenza) As Double
            Get
                Select Case cr
                    Case ColonnaResistenza.R3
                        Return Me.m_r3_grri
                    Case Else
                        Return 1
                End Select
            End Get
            Set(ByVal value As Double)
                If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                Select Case cr
                    Case ColonnaResistenza.R3
                        Me.m_r3_grri = value
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Property indicizzata per l'accesso ai dati della tabella.
        ''' </summary>
        ''' <param name="cr">La colonna delle resistenze.</param>
        ''' <value>Coefficiente positivo.</value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property GammaTerVal(ByVal cr As ColonnaResistenza) As Double
            Get
                Select Case cr
                    Case ColonnaResistenza.R3
                        Return Me.m_r3_grtv
                    Case Else
                        Return 1
                End Select
            End Get
            Set(ByVal value As Double)
                If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                Select Case cr
                    Case ColonnaResistenza.R3
                        Me.m_r3_grtv = value
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Imposta per tutti i valori della tabella i valori predefiniti.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub ImpostaValoriPredefiniti()
            If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
            Me.Predefinita()
        End Sub

        ''' <summary>
        ''' Imposta per tutti i valori della tabella i valori unitari.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub ImpostaValoriUnitari()
            If Me.m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
            Me.Unitari()
        End Sub

        ''' <summary>
        ''' Defaults are 1.2, 1, 1 and 1.2. GammaSco and GammaRib already equal their unit
        ''' values, so ImpostaValoriUnitari changes only GammaCapPor and GammaTerVal.
        ''' </summary>
        Private Sub Predefinita()
            Me.m_r3_grcp = 1.2
            Me.m_r3_grsc = 1
            Me.m_r3_grri = 1
            Me.m_r3_grtv = 1.2
        End Sub
        Private Sub Unitari()
            Me.m_r3_grcp = 1
            Me.m_r3_grsc = 1
            Me.m_r3_grri = 1
            Me.m_r3_grtv = 1
        End Sub

    End Class ' TabellaCap7p11pIII

    ''' <summary>
    ''' Classe che rappresenta i parametri spettrali funzione del Tr, ministeriali.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class ParSpeDatoTr

        ''' <summary>
        ''' Spectral parameters for one return period Tr. Ag is the only stored acceleration, in
        ''' m/s2. AgInG and AgInGDecimi convert it through UMis on every read and write, so the
        ''' three views never disagree.
        ''' </summary>
        Private m_tr As Double
        Private m_ag As Double
        Private m_f0 As Double
        Private m_tc As Double
        ''' <summary>
        ''' Costruttore senza parametri, da utilizzare per la sola serializzazione.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            ' All four values start at 0, so Ag, F0 and Tc read 0 until they are set.
            Me.New(0, 0, 0, 0)
        End Sub
        ''' <summary>
        ''' Costruttore con il solo periodo di ritorno.
        ''' </summary>
        ''' <remarks></remarks>
        Friend Sub New(ByVal tr As Double)
            ' Only Tr is known here. Ag, F0 and Tc stay 0 until assigned.
            Me.New(tr, 0, 0, 0)
        End Sub


        Friend Sub New(ByVal tr As Double, ByVal ag As Double, ByVal f0 As Double, ByVal tc As Double)
            Me.m_tr = tr
            Me.m_ag = ag
            Me.m_f0 = f0
            Me.m_tc = tc
        End Sub

        ''' <summary>
        ''' Costruttore.
        ''' </summary>
        ''' <param name="d">L'oggetto di partenza.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal d As ParSpeDatoTr)
            ' Copies all four values. A Nothing d throws NullReferenceException.
            Me.m_tr = d.m_tr
            Me.m_ag = d.m_ag
            Me.m_f0 = d.m_f0
            Me.m_tc = d.m_tc
        End Sub

        ''' <summary>
        ''' Periodo di ritorno in anni.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Tr() As Double
            Get
                Return Me.m_tr
            End Get
            Friend Set(ByVal value As Double)
                ' The setter is Friend. Outside this assembly, Tr can only come from a
                ' constructor, and the public ones give either 0 or the value of the object
                ' copied.
                Me.m_tr = value
            End Set
        End Property
        ''' <summary>
        ''' Accelerazione in m/s2.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Ag() As Double
            Get
                Return Me.m_ag
            End Get
            Set(ByVal value As Double)
                ' There is no range check, so zero or negative values are stored as given.
                Me.m_ag = value
            End Set
        End Property
        ''' <summary>
        ''' Accelerazione in g.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property AgInG() As Double
            Get
                ' Converted on each read. No value in g is kept.
                Return UMis.ConvertiAccelerazione(Me.m_ag, UMis.UnitaAccelerazione.MetroAlSecondo2, UMis.UnitaAccelerazione.Gn)
            End Get
            Set(ByVal value As Double)
                ' The value is converted to m/s2 before storing. Reading it back may differ
                ' from the value written by floating-point rounding.
                Me.m_ag = UMis.ConvertiAccelerazione(value, UMis.UnitaAccelerazione.Gn, UMis.UnitaAccelerazione.MetroAlSecondo2)
            End Set
        End Property
        ''' <summary>
        ''' Accelerazione in decimi di g.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property AgInGDecimi() As Double
            Get
                Return UMis.ConvertiAccelerazione(Me.m_ag, UMis.UnitaAccelerazione.MetroAlSecondo2, UMis.UnitaAccelerazione.GnDecimi)
            End Get
            Set(ByVal value As Double)
                ' Stored in m/s2 after conversion, so the next read of Ag or AgInG reflects
                ' it.
                Me.m_ag = UMis.ConvertiAccelerazione(value, UMis.UnitaAccelerazione.GnDecimi, UMis.UnitaAccelerazione.MetroAlSecondo2)
            End Set
        End Property
        ''' <summary>
        ''' Fattore fiascamento.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property F0() As Double
            Get
                Return Me.m_f0
            End Get
            Set(ByVal value As Double)
                Me.m_f0 = value
            End Set
        End Property
        ''' <summary>
        ''' Periodo corrispondente a costante velocità.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Tc() As Double
            Get
                Return Me.m_tc
            End Get
            Set(ByVal value As Double)
                Me.m_tc = value
            End Set
        End Property
    End Class ' ParSpeDatoTr

End Module
