' Holds three kinds of editable numeric tables, each with a read-only flag fixed at construction.
' TabellaCap6p4pII keeps twelve Double values for each ColonnaResistenza column R1, R2 and R3 in
' separate fields, and reads or writes them through properties indexed by column.
' TabellaCap6p4pIII, TabellaCap6p4pIV and TabellaCap6p4pV keep a list of rows that carry an
' integer N and are addressed by position. Copy constructors make independent instances whose
' read-only state can differ from the source. Every setter and reset shown here throws
' NotSupportedException while the flag is set, and the list-based constructors fill their rows
' before they store the flag.
Option Strict On
Option Explicit On

Partial Public Module NorNTC14gen08

    Partial Public Class TabellaCap6p4pII

        ''' <summary>
        ''' Copies all 36 values field by field and loads no defaults, so every field has to appear
        ''' here. The read-only state comes from sl, not from tab, so a read-only table can produce
        ''' an editable copy. The fields are Doubles, so later edits to either table do not reach
        ''' the other.
        ''' </summary>
        Public Sub New(ByVal tab As TabellaCap6p4pII, ByVal sl As Boolean)
            ' Direct field writes do not go through the property setters, so a read-only sl does
            ' not block the copy that follows.
            m_ron = sl
            ' The copy goes by column, R1 then R2 then R3, with the same twelve suffixes in the
            ' same order each time.
            m_r1_gbci = tab.m_r1_gbci
            m_r1_gsci = tab.m_r1_gsci
            m_r1_gsti = tab.m_r1_gsti
            m_r1_gtci = tab.m_r1_gtci
            m_r1_gbct = tab.m_r1_gbct
            m_r1_gsct = tab.m_r1_gsct
            m_r1_gstt = tab.m_r1_gstt
            m_r1_gtct = tab.m_r1_gtct
            m_r1_gbce = tab.m_r1_gbce
            m_r1_gsce = tab.m_r1_gsce
            m_r1_gste = tab.m_r1_gste
            m_r1_gtce = tab.m_r1_gtce
            m_r2_gbci = tab.m_r2_gbci
            m_r2_gsci = tab.m_r2_gsci
            m_r2_gsti = tab.m_r2_gsti
            m_r2_gtci = tab.m_r2_gtci
            m_r2_gbct = tab.m_r2_gbct
            m_r2_gsct = tab.m_r2_gsct
            m_r2_gstt = tab.m_r2_gstt
            m_r2_gtct = tab.m_r2_gtct
            m_r2_gbce = tab.m_r2_gbce
            m_r2_gsce = tab.m_r2_gsce
            m_r2_gste = tab.m_r2_gste
            m_r2_gtce = tab.m_r2_gtce
            m_r3_gbci = tab.m_r3_gbci
            m_r3_gsci = tab.m_r3_gsci
            m_r3_gsti = tab.m_r3_gsti
            m_r3_gtci = tab.m_r3_gtci
            m_r3_gbct = tab.m_r3_gbct
            m_r3_gsct = tab.m_r3_gsct
            m_r3_gstt = tab.m_r3_gstt
            m_r3_gtct = tab.m_r3_gtct
            m_r3_gbce = tab.m_r3_gbce
            m_r3_gsce = tab.m_r3_gsce
            m_r3_gste = tab.m_r3_gste
            m_r3_gtce = tab.m_r3_gtce
        End Sub

        ''' <summary>
        ''' When this is True, every setter and both reset methods throw. No member shown here
        ''' changes m_ron after construction.
        ''' </summary>
        Public ReadOnly Property SolaLettura() As Boolean
            Get
                Return m_ron
            End Get
        End Property

        ''' <summary>
        ''' Default indexer, so table(ColonnaResistenza.R2) reads m_r2_gbci. A column other than
        ''' R1–R3 reads as 1.0. Writing to such a column does nothing once the read-only check has
        ''' passed.
        ''' </summary>
        Default Public Property GammaBInf(ByVal cr As ColonnaResistenza) As Double
            Get
                Select Case cr
                    Case ColonnaResistenza.R1 : Return Me.m_r1_gbci
                    Case ColonnaResistenza.R2 : Return Me.m_r2_gbci
                    Case ColonnaResistenza.R3 : Return Me.m_r3_gbci
                    Case Else : Return 1.0
                End Select
            End Get
            Set(ByVal value As Double)
                ' The check runs before the Select, so a read-only table throws even for a column
                ' that the Select would ignore.
                If Me.m_ron Then
                    Throw New NotSupportedException("La tabella è in sola lettura.")
                End If
                Select Case cr
                    Case ColonnaResistenza.R1 : Me.m_r1_gbci = value
                    Case ColonnaResistenza.R2 : Me.m_r2_gbci = value
                    Case ColonnaResistenza.R3 : Me.m_r3_gbci = value
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Works like GammaBInf but over the ..._gbct fields.
        ''' </summary>
        Public Property GammaBTri(ByVal cr As ColonnaResistenza) As Double
            Get
                Select Case cr
                    Case ColonnaResistenza.R1 : Return Me.m_r1_gbct
                    Case ColonnaResistenza.R2 : Return Me.m_r2_gbct
                    Case ColonnaResistenza.R3 : Return Me.m_r3_gbct
                    Case Else : Return 1.0
                End Select
            End Get
            Set(ByVal value As Double)
                If Me.m_ron Then
                    Throw New NotSupportedException("La tabella è in sola lettura.")
                End If
                Select Case cr
                    Case ColonnaResistenza.R1 : Me.m_r1_gbct = value
                    Case ColonnaResistenza.R2 : Me.m_r2_gbct = value
                    Case ColonnaResistenza.R3 : Me.m_r3_gbct = value
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Works over the ..._gbce fields. Like every property here, an unlisted column reads as
        ''' 1.0 and ignores writes.
        ''' </summary>
        Public Property GammaBEli(ByVal cr As ColonnaResistenza) As Double
            Get
                Select Case cr
                    Case ColonnaResistenza.R1 : Return Me.m_r1_gbce
                    Case ColonnaResistenza.R2 : Return Me.m_r2_gbce
                    Case ColonnaResistenza.R3 : Return Me.m_r3_gbce
                    Case Else : Return 1.0
                End Select
            End Get
            Set(ByVal value As Double)
                If Me.m_ron Then
                    Throw New NotSupportedException("La tabella è in sola lettura.")
                End If
                Select Case cr
                    Case ColonnaResistenza.R1 : Me.m_r1_gbce = value
                    Case ColonnaResistenza.R2 : Me.m_r2_gbce = value
                    Case ColonnaResistenza.R3 : Me.m_r3_gbce = value
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Maps to the ..._gsci fields. The ..._gsti fields belong to GammaStInf, so take care not
        ''' to swap the two when editing.
        ''' </summary>
        Public Property GammaSInf(ByVal cr As ColonnaResistenza) As Double
            Get
                Select Case cr
                    Case ColonnaResistenza.R1 : Return Me.m_r1_gsci
                    Case ColonnaResistenza.R2 : Return Me.m_r2_gsci
                    Case ColonnaResistenza.R3 : Return Me.m_r3_gsci
                    Case Else : Return 1.0
                End Select
            End Get
            Set(ByVal value As Double)
                If Me.m_ron Then
                    Throw New NotSupportedException("La tabella è in sola lettura.")
                End If
                Select Case cr
                    Case ColonnaResistenza.R1 : Me.m_r1_gsci = value
                    Case ColonnaResistenza.R2 : Me.m_r2_gsci = value
                    Case ColonnaResistenza.R3 : Me.m_r3_gsci = value
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Maps to ..._gsct, not ..._gstt, which GammaStTri uses.
        ''' </summary>
        Public Property GammaSTri(ByVal cr As ColonnaResistenza) As Double
            Get
                Select Case cr
                    Case ColonnaResistenza.R1 : Return Me.m_r1_gsct
                    Case ColonnaResistenza.R2 : Return Me.m_r2_gsct
                    Case ColonnaResistenza.R3 : Return Me.m_r3_gsct
                    Case Else : Return 1.0
                End Select
            End Get
            Set(ByVal value As Double)
                If Me.m_ron Then
                    Throw New NotSupportedException("La tabella è in sola lettura.")
                End If
                Select Case cr
                    Case ColonnaResistenza.R1 : Me.m_r1_gsct = value
                    Case ColonnaResistenza.R2 : Me.m_r2_gsct = value
                    Case ColonnaResistenza.R3 : Me.m_r3_gsct = value
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Maps to ..._gsce. GammaStEli uses ..._gste.
        ''' </summary>
        Public Property GammaSEli(ByVal cr As ColonnaResistenza) As Double
            Get
                Select Case cr
                    Case ColonnaResistenza.R1 : Return Me.m_r1_gsce
                    Case ColonnaResistenza.R2 : Return Me.m_r2_gsce
                    Case ColonnaResistenza.R3 : Return Me.m_r3_gsce
                    Case Else : Return 1.0
                End Select
            End Get
            Set(ByVal value As Double)
                If Me.m_ron Then
                    Throw New NotSupportedException("La tabella è in sola lettura.")
                End If
                Select Case cr
                    Case ColonnaResistenza.R1 : Me.m_r1_gsce = value
                    Case ColonnaResistenza.R2 : Me.m_r2_gsce = value
                    Case ColonnaResistenza.R3 : Me.m_r3_gsce = value
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Maps to the ..._gsti fields. The St properties share their middle letters with the S
        ''' ones, but the field names differ only by c versus t.
        ''' </summary>
        Public Property GammaStInf(ByVal cr As ColonnaResistenza) As Double
            Get
                Select Case cr
                    Case ColonnaResistenza.R1 : Return Me.m_r1_gsti
                    Case ColonnaResistenza.R2 : Return Me.m_r2_gsti
                    Case ColonnaResistenza.R3 : Return Me.m_r3_gsti
                    Case Else : Return 1.0
                End Select
            End Get
            Set(ByVal value As Double)
                If Me.m_ron Then
                    Throw New NotSupportedException("La tabella è in sola lettura.")
                End If
                Select Case cr
                    Case ColonnaResistenza.R1 : Me.m_r1_gsti = value
                    Case ColonnaResistenza.R2 : Me.m_r2_gsti = value
                    Case ColonnaResistenza.R3 : Me.m_r3_gsti = value
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Maps to ..._gstt.
        ''' </summary>
        Public Property GammaStTri(ByVal cr As ColonnaResistenza) As Double
            Get
                Select Case cr
                    Case ColonnaResistenza.R1 : Return Me.m_r1_gstt
                    Case ColonnaResistenza.R2 : Return Me.m_r2_gstt
                    Case ColonnaResistenza.R3 : Return Me.m_r3_gstt
                    Case Else : Return 1.0
                End Select
            End Get
            Set(ByVal value As Double)
                If Me.m_ron Then
                    Throw New NotSupportedException("La tabella è in sola lettura.")
                End If
                Select Case cr
                    Case ColonnaResistenza.R1 : Me.m_r1_gstt = value
                    Case ColonnaResistenza.R2 : Me.m_r2_gstt = value
                    Case ColonnaResistenza.R3 : Me.m_r3_gstt = value
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Maps to ..._gste.
        ''' </summary>
        Public Property GammaStEli(ByVal cr As ColonnaResistenza) As Double
            Get
                Select Case cr
                    Case ColonnaResistenza.R1 : Return Me.m_r1_gste
                    Case ColonnaResistenza.R2 : Return Me.m_r2_gste
                    Case ColonnaResistenza.R3 : Return Me.m_r3_gste
                    Case Else : Return 1.0
                End Select
            End Get
            Set(ByVal value As Double)
                If Me.m_ron Then
                    Throw New NotSupportedException("La tabella è in sola lettura.")
                End If
                Select Case cr
                    Case ColonnaResistenza.R1 : Me.m_r1_gste = value
                    Case ColonnaResistenza.R2 : Me.m_r2_gste = value
                    Case ColonnaResistenza.R3 : Me.m_r3_gste = value
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Maps to ..._gtci. The gt fields close each group of four in Predefinita and Unitari.
        ''' </summary>
        Public Property GammaTInf(ByVal cr As ColonnaResistenza) As Double
            Get
                Select Case cr
                    Case ColonnaResistenza.R1 : Return Me.m_r1_gtci
                    Case ColonnaResistenza.R2 : Return Me.m_r2_gtci
                    Case ColonnaResistenza.R3 : Return Me.m_r3_gtci
                    Case Else : Return 1.0
                End Select
            End Get
            Set(ByVal value As Double)
                If Me.m_ron Then
                    Throw New NotSupportedException("La tabella è in sola lettura.")
                End If
                Select Case cr
                    Case ColonnaResistenza.R1 : Me.m_r1_gtci = value
                    Case ColonnaResistenza.R2 : Me.m_r2_gtci = value
                    Case ColonnaResistenza.R3 : Me.m_r3_gtci = value
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Maps to ..._gtct.
        ''' </summary>
        Public Property GammaTTri(ByVal cr As ColonnaResistenza) As Double
            Get
                Select Case cr
                    Case ColonnaResistenza.R1 : Return Me.m_r1_gtct
                    Case ColonnaResistenza.R2 : Return Me.m_r2_gtct
                    Case ColonnaResistenza.R3 : Return Me.m_r3_gtct
                    Case Else : Return 1.0
                End Select
            End Get
            Set(ByVal value As Double)
                If Me.m_ron Then
                    Throw New NotSupportedException("La tabella è in sola lettura.")
                End If
                Select Case cr
                    Case ColonnaResistenza.R1 : Me.m_r1_gtct = value
                    Case ColonnaResistenza.R2 : Me.m_r2_gtct = value
                    Case ColonnaResistenza.R3 : Me.m_r3_gtct = value
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Maps to ..._gtce.
        ''' </summary>
        Public Property GammaTEli(ByVal cr As ColonnaResistenza) As Double
            Get
                Select Case cr
                    Case ColonnaResistenza.R1 : Return Me.m_r1_gtce
                    Case ColonnaResistenza.R2 : Return Me.m_r2_gtce
                    Case ColonnaResistenza.R3 : Return Me.m_r3_gtce
                    Case Else : Return 1.0
                End Select
            End Get
            Set(ByVal value As Double)
                If Me.m_ron Then
                    Throw New NotSupportedException("La tabella è in sola lettura.")
                End If
                Select Case cr
                    Case ColonnaResistenza.R1 : Me.m_r1_gtce = value
                    Case ColonnaResistenza.R2 : Me.m_r2_gtce = value
                    Case ColonnaResistenza.R3 : Me.m_r3_gtce = value
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Public entry to reload the built-in values. The flag is checked here because the private
        ''' Predefinita does not check it.
        ''' </summary>
        Public Sub ImpostaValoriPredefiniti()
            If Me.m_ron Then
                Throw New NotSupportedException("La tabella è in sola lettura.")
            End If
            Call Predefinita()
        End Sub

        ''' <summary>
        ''' Public entry to set all 36 values to 1.0. It is refused on a read-only table for the
        ''' same reason.
        ''' </summary>
        Public Sub ImpostaValoriUnitari()
            If Me.m_ron Then
                Throw New NotSupportedException("La tabella è in sola lettura.")
            End If
            Call Unitari()
        End Sub

        ''' <summary>
        ''' R1 gets 1.0 everywhere. Every R2 value is larger than the matching R3 value; for
        ''' example, gbct is 1.7 for R2 and 1.35 for R3, and gtce is 1.55 against 1.25.
        ''' </summary>
        Private Sub Predefinita()
            Me.m_r1_gbci = 1.0
            Me.m_r1_gsci = 1.0
            Me.m_r1_gsti = 1.0
            Me.m_r1_gtci = 1.0

            Me.m_r1_gbct = 1.0
            Me.m_r1_gsct = 1.0
            Me.m_r1_gstt = 1.0
            Me.m_r1_gtct = 1.0

            Me.m_r1_gbce = 1.0
            Me.m_r1_gsce = 1.0
            Me.m_r1_gste = 1.0
            Me.m_r1_gtce = 1.0

            ' Inside R2 the gs values stay at 1.45 and the gst values at 1.6 in all three groups,
            ' while gb moves from 1.45 to 1.7 to 1.6.
            Me.m_r2_gbci = 1.45
            Me.m_r2_gsci = 1.45
            Me.m_r2_gsti = 1.6
            Me.m_r2_gtci = 1.45

            Me.m_r2_gbct = 1.7
            Me.m_r2_gsct = 1.45
            Me.m_r2_gstt = 1.6
            Me.m_r2_gtct = 1.6

            Me.m_r2_gbce = 1.6
            Me.m_r2_gsce = 1.45
            Me.m_r2_gste = 1.6
            Me.m_r2_gtce = 1.55

            ' Inside R3 the gs values stay at 1.15 and the gst values at 1.25 in all three groups.
            Me.m_r3_gbci = 1.15
            Me.m_r3_gsci = 1.15
            Me.m_r3_gsti = 1.25
            Me.m_r3_gtci = 1.15

            Me.m_r3_gbct = 1.35
            Me.m_r3_gsct = 1.15
            Me.m_r3_gstt = 1.25
            Me.m_r3_gtct = 1.3

            Me.m_r3_gbce = 1.3
            Me.m_r3_gsce = 1.15
            Me.m_r3_gste = 1.25
            Me.m_r3_gtce = 1.25

        End Sub

        ''' <summary>
        ''' Writes 1.0 into all 36 fields, including R1, so the result does not depend on what was
        ''' there before.
        ''' </summary>
        Private Sub Unitari()

            Me.m_r1_gbci = 1.0
            Me.m_r1_gsci = 1.0
            Me.m_r1_gsti = 1.0
            Me.m_r1_gtci = 1.0

            Me.m_r1_gbct = 1.0
            Me.m_r1_gsct = 1.0
            Me.m_r1_gstt = 1.0
            Me.m_r1_gtct = 1.0

            Me.m_r1_gbce = 1.0
            Me.m_r1_gsce = 1.0
            Me.m_r1_gste = 1.0
            Me.m_r1_gtce = 1.0

            Me.m_r2_gbci = 1.0
            Me.m_r2_gsci = 1.0
            Me.m_r2_gsti = 1.0
            Me.m_r2_gtci = 1.0

            Me.m_r2_gbct = 1.0
            Me.m_r2_gsct = 1.0
            Me.m_r2_gstt = 1.0
            Me.m_r2_gtct = 1.0

            Me.m_r2_gbce = 1.0
            Me.m_r2_gsce = 1.0
            Me.m_r2_gste = 1.0
            Me.m_r2_gtce = 1.0


            Me.m_r3_gbci = 1.0
            Me.m_r3_gsci = 1.0
            Me.m_r3_gsti = 1.0
            Me.m_r3_gtci = 1.0

            Me.m_r3_gbct = 1.0
            Me.m_r3_gsct = 1.0
            Me.m_r3_gstt = 1.0
            Me.m_r3_gtct = 1.0

            Me.m_r3_gbce = 1.0
            Me.m_r3_gsce = 1.0
            Me.m_r3_gste = 1.0
            Me.m_r3_gtce = 1.0


        End Sub


    End Class

    ''' <summary>
    ''' Rows of (N, Csi1, Csi2) are kept in list order and accessed by position i. No member shown
    ''' here searches by N.
    ''' </summary>
    Public Class TabellaCap6p4pIII
        ''' <summary>
        ''' Read-only flag, set once by the constructors.
        ''' </summary>
        Private m_ron As Boolean
        ''' <summary>
        ''' The rows themselves. Resets replace this list with a new instance rather than clearing
        ''' it.
        ''' </summary>
        Private m_lva As Generic.List(Of Tupla)

        ''' <summary>
        ''' Gives an editable table filled with the default rows.
        ''' </summary>
        Public Sub New()
            Me.New(False)
        End Sub

        ''' <summary>
        ''' Predefinita must run first because it creates m_lva. Without it, NumeroCoppie and the
        ''' indexers would hit Nothing and throw NullReferenceException.
        ''' </summary>
        Public Sub New(ByVal sl As Boolean)
            Call Predefinita()
            m_ron = sl
        End Sub

        ''' <summary>
        ''' The copy keeps the read-only state of tab.
        ''' </summary>
        Public Sub New(ByVal tab As TabellaCap6p4pIII)
            Me.New(tab, tab.SolaLettura)
        End Sub

        ''' <summary>
        ''' Deep copy: each row is cloned through Tupla's copy constructor, so edits to the new
        ''' table's rows leave tab untouched. A null tab throws on tab.m_lva.
        ''' </summary>
        Public Sub New(ByVal tab As TabellaCap6p4pIII, ByVal sl As Boolean)
            m_ron = sl
            ' The capacity is preset to the source count, so the loop never has to grow the list.
            m_lva = New Generic.List(Of Tupla)(tab.m_lva.Count)
            For i As Integer = 0 To tab.m_lva.Count - 1
                m_lva.Add(New Tupla(tab.m_lva(i)))
            Next
        End Sub

        Public ReadOnly Property SolaLettura() As Boolean
            Get
                Return m_ron
            End Get
        End Property

        ''' <summary>
        ''' Reads the row count. Setting it resizes the list in place and keeps the existing rows at
        ''' the front.
        ''' </summary>
        Public Property NumeroCoppie() As Integer
            Get
                Return m_lva.Count()
            End Get
            Set(ByVal value As Integer)
                If Me.m_ron Then
                    Throw New NotSupportedException("La tabella è in sola lettura.")
                End If
                ' Zero or negative empties the table. Growing appends default rows (N = 1, 1.0,
                ' 1.0) at the end, and shrinking removes rows from the end. Starting from the five
                ' defaults, 3 keeps N = 1, 2, 3, while 7 adds two rows with N = 1 after N = 5, so
                ' N is no longer ascending.
                If value <= 0 Then
                    m_lva.Clear()
                ElseIf value > m_lva.Count Then
                    Do While value > m_lva.Count
                        m_lva.Add(New Tupla())
                    Loop
                ElseIf value < m_lva.Count Then
                    Do While value < m_lva.Count
                        m_lva.RemoveAt(m_lva.Count - 1)
                    Loop
                End If
            End Set
        End Property

        ''' <summary>
        ''' Default indexer by row position, not by N, so table(0) is the first row. Any i outside 0
        ''' to NumeroCoppie − 1 throws ArgumentOutOfRangeException from the list. Reads are allowed
        ''' on read-only tables.
        ''' </summary>
        Default Public Property N(ByVal i As Int32) As Int32
            Get
                Return m_lva(i).N
            End Get
            Set(ByVal value As Int32)
                If Me.m_ron Then
                    Throw New NotSupportedException("La tabella è in sola lettura.")
                End If
                ' Tupla is a class, so this changes the stored row in place. No value is copied
                ' back.
                m_lva(i).N = value
            End Set
        End Property

        ''' <summary>
        ''' Reads or writes Csi1 of the row at position i, under the same range and read-only rules
        ''' as N.
        ''' </summary>
        Public Property Csi1(ByVal i As Int32) As Double
            Get
                Return Me.m_lva(i).Csi1
            End Get
            Set(ByVal value As Double)
                If Me.m_ron Then
                    Throw New NotSupportedException("La tabella è in sola lettura.")
                End If
                Me.m_lva(i).Csi1 = value
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as Csi1, for the second Double in the row.
        ''' </summary>
        Public Property Csi2(ByVal i As Int32) As Double
            Get
                Return Me.m_lva(i).Csi2
            End Get
            Set(ByVal value As Double)
                If Me.m_ron Then
                    Throw New NotSupportedException("La tabella è in sola lettura.")
                End If
                Me.m_lva(i).Csi2 = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the list itself, not a copy, and does not look at the read-only flag. After a
        ''' reset the table holds a new list, so a reference taken earlier no longer follows the
        ''' table.
        ''' </summary>
        Friend ReadOnly Property Dati() As Generic.List(Of Tupla)
            Get
                Return m_lva
            End Get
        End Property

        ''' <summary>
        ''' The flag is checked here because Predefinita runs without a check during construction.
        ''' </summary>
        Public Sub ImpostaValoriPredefiniti()
            If Me.m_ron Then
                Throw New NotSupportedException("La tabella è in sola lettura.")
            End If
            Call Predefinita()
        End Sub

        ''' <summary>
        ''' Replaces the rows with the two unit rows. It is refused on a read-only table.
        ''' </summary>
        Public Sub ImpostaValoriUnitari()
            If Me.m_ron Then
                Throw New NotSupportedException("La tabella è in sola lettura.")
            End If
            Call Unitari()
        End Sub

        Private Sub Predefinita()
            ' Five rows with N from 1 to 5. Neither Csi column ever rises: Csi1 goes 1.4 to 1.0 in
            ' steps of 0.1, and Csi2 reaches 1.0 at N = 4 and stays there.
            m_lva = New Generic.List(Of Tupla)(5)
            m_lva.Add(New Tupla(1, 1.4, 1.4))
            m_lva.Add(New Tupla(2, 1.3, 1.2))
            m_lva.Add(New Tupla(3, 1.2, 1.05))
            m_lva.Add(New Tupla(4, 1.1, 1.0))
            m_lva.Add(New Tupla(5, 1.0, 1.0))
        End Sub

        ''' <summary>
        ''' Two rows at N = 1 and N = 10, both with Csi values of 1.0. Any earlier rows are dropped,
        ''' whatever their count.
        ''' </summary>
        Private Sub Unitari()
            m_lva = New Generic.List(Of Tupla)(2)
            m_lva.Add(New Tupla(1, 1.0, 1.0))
            m_lva.Add(New Tupla(10, 1.0, 1.0))
        End Sub

        ''' <summary>
        ''' One row: an integer N and two Doubles. Its setters have no checks; only the owning table
        ''' enforces the read-only flag.
        ''' </summary>
        Friend Class Tupla
            Private m_n As Int32
            Private m_csi1 As Double
            Private m_csi2 As Double

            ''' <summary>
            ''' Produces (1, 1.0, 1.0), the row that NumeroCoppie appends when the table grows.
            ''' </summary>
            Public Sub New()
                Me.New(1, 1.0, 1.0)
            End Sub

            Friend Sub New(ByVal n As Int32, ByVal csi1 As Double, ByVal csi2 As Double)
                m_n = n
                m_csi1 = csi1
                m_csi2 = csi2
            End Sub

            ''' <summary>
            ''' Clone used by the table's copy constructor. Reading t's private fields is allowed
            ''' because the code is inside the same class.
            ''' </summary>
            Friend Sub New(ByVal t As Tupla)
                m_n = t.m_n
                m_csi1 = t.m_csi1
                m_csi2 = t.m_csi2
            End Sub

            Public Property N As Int32
                Get
                    Return m_n
                End Get
                Set(ByVal value As Int32)
                    m_n = value
                End Set
            End Property

            Public Property Csi1 As Double
                Get
                    Return m_csi1
                End Get
                Set(ByVal value As Double)
                    m_csi1 = value
                End Set
            End Property

            Public Property Csi2 As Double
                Get
                    Return m_csi2
                End Get
                Set(ByVal value As Double)
                    m_csi2 = value
                End Set
            End Property
        End Class
    End Class

    ''' <summary>
    ''' Same layout and rules as TabellaCap6p4pIII, but each row carries Csi3 and Csi4.
    ''' </summary>
    Public Class TabellaCap6p4pIV
        Private m_ron As Boolean
        Private m_lva As Generic.List(Of Tupla)

        ''' <summary>
        ''' Gives an editable table filled with the seven default rows.
        ''' </summary>
        Public Sub New()
            Me.New(False)
        End Sub

        ''' <summary>
        ''' Predefinita runs before the flag is stored and creates m_lva, which every member shown
        ''' here reads.
        ''' </summary>
        Public Sub New(ByVal sl As Boolean)
            Call Predefinita()
            m_ron = sl
        End Sub

        ''' <summary>
        ''' The copy keeps the read-only state of tab.
        ''' </summary>
        Public Sub New(ByVal tab As TabellaCap6p4pIV)
            Me.New(tab, tab.SolaLettura)
        End Sub

        ''' <summary>
        ''' Clones each row, so the copy and tab share no Tupla instances.
        ''' </summary>
        Public Sub New(ByVal tab As TabellaCap6p4pIV, ByVal sl As Boolean)
            m_ron = sl
            m_lva = New Generic.List(Of Tupla)(tab.m_lva.Count)
            For i As Integer = 0 To tab.m_lva.Count - 1
                m_lva.Add(New Tupla(tab.m_lva(i)))
            Next
        End Sub

        Public ReadOnly Property SolaLettura() As Boolean
            Get
                Return m_ron
            End Get
        End Property

        ''' <summary>
        ''' Same resize rules as in TabellaCap6p4pIII. Growing from 7 to 9 appends two rows with N =
        ''' 1 after the row with N = 10.
        ''' </summary>
        Public Property NumeroCoppie() As Integer
            Get
                Return m_lva.Count()
            End Get
            Set(ByVal value As Integer)
                If Me.m_ron Then
                    Throw New NotSupportedException("La tabella è in sola lettura.")
                End If
                If value <= 0 Then
                    m_lva.Clear()
                ElseIf value > m_lva.Count Then
                    Do While value > m_lva.Count
                        m_lva.Add(New Tupla())
                    Loop
                ElseIf value < m_lva.Count Then
                    Do While value < m_lva.Count
                        m_lva.RemoveAt(m_lva.Count - 1)
                    Loop
                End If
            End Set
        End Property

        ''' <summary>
        ''' Access is by position, and N does not equal the position: among the defaults, N = 7 sits
        ''' at index 5 and N = 10 at index 6.
        ''' </summary>
        Default Public Property N(ByVal i As Int32) As Int32
            Get
                Return m_lva(i).N
            End Get
            Set(ByVal value As Int32)
                If Me.m_ron Then
                    Throw New NotSupportedException("La tabella è in sola lettura.")
                End If
                m_lva(i).N = value
            End Set
        End Property

        ''' <summary>
        ''' Reads or writes Csi3 of the row at position i. An index out of range throws from the
        ''' list.
        ''' </summary>
        Public Property Csi3(ByVal i As Int32) As Double
            Get
                Return Me.m_lva(i).Csi3
            End Get
            Set(ByVal value As Double)
                If Me.m_ron Then
                    Throw New NotSupportedException("La tabella è in sola lettura.")
                End If
                Me.m_lva(i).Csi3 = value
            End Set
        End Property

        ''' <summary>
        ''' Same pattern for Csi4. Reads are allowed on read-only tables; writes are not.
        ''' </summary>
        Public Property Csi4(ByVal i As Int32) As Double
            Get
                Return Me.m_lva(i).Csi4
            End Get
            Set(ByVal value As Double)
                If Me.m_ron Then
                    Throw New NotSupportedException("La tabella è in sola lettura.")
                End If
                Me.m_lva(i).Csi4 = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the live list without checking the read-only flag. A reset swaps in a new list,
        ''' so references taken earlier are left behind.
        ''' </summary>
        Friend ReadOnly Property Dati() As Generic.List(Of Tupla)
            Get
                Return m_lva
            End Get
        End Property

        ''' <summary>
        ''' The flag is checked here because the private Predefinita does not check it.
        ''' </summary>
        Public Sub ImpostaValoriPredefiniti()
            If Me.m_ron Then
                Throw New NotSupportedException("La tabella è in sola lettura.")
            End If
            Call Predefinita()
        End Sub

        ''' <summary>
        ''' Replaces the rows with the two unit rows, guarded the same way.
        ''' </summary>
        Public Sub ImpostaValoriUnitari()
            If Me.m_ron Then
                Throw New NotSupportedException("La tabella è in sola lettura.")
            End If
            Call Unitari()
        End Sub

        Private Sub Predefinita()
            ' Seven rows with N = 1, 2, 3, 4, 5, 7, 10, so N skips 6, 8 and 9. Csi3 falls by 0.05
            ' per row from 1.7 to 1.4, and Csi4 falls from 1.7 to 1.21.
            m_lva = New Generic.List(Of Tupla)(7)
            m_lva.Add(New Tupla(1, 1.7, 1.7))
            m_lva.Add(New Tupla(2, 1.65, 1.55))
            m_lva.Add(New Tupla(3, 1.6, 1.48))
            m_lva.Add(New Tupla(4, 1.55, 1.42))
            m_lva.Add(New Tupla(5, 1.5, 1.34))
            m_lva.Add(New Tupla(7, 1.45, 1.28))
            m_lva.Add(New Tupla(10, 1.4, 1.21))
        End Sub

        ''' <summary>
        ''' Two unit rows at N = 1 and N = 10 replace the previous list, whatever its length.
        ''' </summary>
        Private Sub Unitari()
            m_lva = New Generic.List(Of Tupla)(2)
            m_lva.Add(New Tupla(1, 1.0, 1.0))
            m_lva.Add(New Tupla(10, 1.0, 1.0))
        End Sub

        ''' <summary>
        ''' Row holding N, Csi3 and Csi4. Its properties have no checks, and read-only is enforced
        ''' only by the owning table.
        ''' </summary>
        Friend Class Tupla
            Private m_n As Int32
            Private m_csi3 As Double
            Private m_csi4 As Double

            ''' <summary>
            ''' Produces (1, 1.0, 1.0), the row appended when NumeroCoppie grows.
            ''' </summary>
            Public Sub New()
                Me.New(1, 1.0, 1.0)
            End Sub

            Friend Sub New(ByVal n As Int32, ByVal csi3 As Double, ByVal csi4 As Double)
                m_n = n
                m_csi3 = csi3
                m_csi4 = csi4
            End Sub

            ''' <summary>
            ''' Clone used by the table's copy constructor. All three fields are value types, so the
            ''' copy is independent.
            ''' </summary>
            Friend Sub New(ByVal t As Tupla)
                m_n = t.m_n
                m_csi3 = t.m_csi3
                m_csi4 = t.m_csi4
            End Sub

            Public Property N As Int32
                Get
                    Return m_n
                End Get
                Set(ByVal value As Int32)
                    m_n = value
                End Set
            End Property

            Public Property Csi3 As Double
                Get
                    Return m_csi3
                End Get
                Set(ByVal value As Double)
                    m_csi3 = value
                End Set
            End Property

            Public Property Csi4 As Double
                Get
                    Return m_csi4
                End Get
                Set(ByVal value As Double)
                    m_csi4 = value
                End Set
            End Property
        End Class
    End Class

    Partial Public Class TabellaCap6p4pV
        ''' <summary>
        ''' Read-only flag, set once by the constructors.
        ''' </summary>
        Private m_ron As Boolean
        ''' <summary>
        ''' Rows addressed by position. Predefinita creates this list during construction.
        ''' </summary>
        Private m_lva As Generic.List(Of Tupla)

        ''' <summary>
        ''' Gives an editable table filled by Predefinita.
        ''' </summary>
        Public Sub New()
            Me.New(False)
        End Sub

        ''' <summary>
        ''' The fill comes before the flag, as in the other list tables.
        ''' </summary>
        Public Sub New(ByVal sl As Boolean)
            Call Predefinita()
            m_ron = sl
        End Sub

        ''' <summary>
        ''' The copy keeps the read-only state of tab.
        ''' </summary>
        Public Sub New(ByVal tab As TabellaCap6p4pV)
            Me.New(tab, tab.SolaLettura)
        End Sub

        ''' <summary>
        ''' Deep copy: each row goes through Tupla's copy constructor, and sl sets the new table's
        ''' read-only state.
        ''' </summary>
        Public Sub New(ByVal tab As TabellaCap6p4pV, ByVal sl As Boolean)
            m_ron = sl
            m_lva = New Generic.List(Of Tupla)(tab.m_lva.Count)
            For i As Integer = 0 To tab.m_lva.Count - 1
                m_lva.Add(New Tupla(tab.m_lva(i)))
            Next
        End Sub

        Public ReadOnly Property SolaLettura() As Boolean
            Get
                Return m_ron
            End Get
        End Property

        ''' <summary>
        ''' Resizes from the end. Zero or negative clears the table, and growth appends rows built
        ''' by New Tupla().
        ''' </summary>
        Public Property NumeroCoppie() As Integer
            Get
                Return m_lva.Count()
            End Get
            Set(ByVal value As Integer)
                If Me.m_ron Then
                    Throw New NotSupportedException("La tabella è in sola lettura.")
                End If
                If value <= 0 Then
                    m_lva.Clear()
                ElseIf value > m_lva.Count Then
                    Do While value > m_lva.Count
                        m_lva.Add(New Tupla())
                    Loop
                ElseIf value < m_lva.Count Then
                    Do While value < m_lva.Count
                        m_lva.RemoveAt(m_lva.Count - 1)
                    Loop
                End If
            End Set
        End Property

        ''' <summary>
        ''' Default indexer by row position. An index outside the current row count throws from the
        ''' list, and writes are refused when read-only.
        ''' </summary>
        Default Public Property N(ByVal i As Int32) As Int32
            Get
                Return m_lva(i).N
            End Get
            Set(ByVal value As Int32)
                If Me.m_ron Then
                    Throw New NotSupportedException("La tabella è in sola lettura.")
                End If
                m_lva(i).N = value
            End Set
        End Property

    End Class

End Module
