' Holds editable coefficient tables and seismic spectrum parameters. Each Tabella class fixes a
' read-only flag when it is built; every public setter and reset method tests that flag first and
' throws NotSupportedException when it is set. Predefinita loads the default coefficients, Unitari
' sets every coefficient to 1, and the copy constructors duplicate the source values so the two
' tables do not share rows. ParSpeDatoTr keeps one return period with its ag, F0 and Tc, storing
' ag only in m/s² and converting it on demand. ParSpeDatoPunto groups an id, coordinates and nine
' ParSpeDatoTr objects, one for each fixed return period.
Imports System.Math
Imports MideVan.UMis
Imports MideVan.CMis
Imports MideVan.Geotec

Partial Public Module NorNTC14gen08

  Partial Public Class TabellaCap6p4pV

    ''' <summary>
    ''' Reads or writes the Csi5 coefficient of row i. A bad i raises the List's
    ''' ArgumentOutOfRangeException. The setter tests the read-only flag before it touches the row.
    ''' </summary>
    Public Property Csi5(ByVal i As Integer) As Double
      Get
        Return m_lva(i).Csi5
      End Get
      Set(ByVal value As Double)
        ' The check comes before the assignment, so a read-only table is left exactly as it was
        ' when the exception is thrown.
        If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
        m_lva(i).Csi5 = value
      End Set
    End Property

    ''' <summary>
    ''' Same as Csi5, but for the second coefficient of row i.
    ''' </summary>
    Public Property Csi6(ByVal i As Integer) As Double
      Get
        Return m_lva(i).Csi6
      End Get
      Set(ByVal value As Double)
        If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
        m_lva(i).Csi6 = value
      End Set
    End Property

    ''' <summary>
    ''' Returns the list instance itself, not a copy. Changes made through it appear in this table
    ''' directly and do not go through the read-only test used by the public setters.
    ''' </summary>
    Friend ReadOnly Property Dati() As List(Of Tupla)
      Get
        Return m_lva
      End Get
    End Property

    ''' <summary>
    ''' Replaces every row with the default set. A read-only table throws before any change.
    ''' </summary>
    Public Sub ImpostaValoriPredefiniti()
      If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
      Predefinita()
    End Sub

    ''' <summary>
    ''' Replaces every row with the unit set. A read-only table throws before any change.
    ''' </summary>
    Public Sub ImpostaValoriUnitari()
      If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
      Unitari()
    End Sub

    ''' <summary>
    ''' Builds a new list rather than clearing the old one. Any list obtained earlier through Dati
    ''' keeps the previous rows and no longer matches the table. Five rows are added, with N rising
    ''' from 2 to 20.
    ''' </summary>
    Private Sub Predefinita()
      m_lva = New List(Of Tupla)(5)
      m_lva.Add(New Tupla(2, 1.6, 1.5))
      m_lva.Add(New Tupla(5, 1.5, 1.35))
      m_lva.Add(New Tupla(10, 1.45, 1.3))
      m_lva.Add(New Tupla(15, 1.42, 1.25))
      m_lva.Add(New Tupla(20, 1.4, 1.25))
    End Sub

    ''' <summary>
    ''' Two rows, N = 1 and N = 10, both with coefficients 1.0. The table therefore keeps two
    ''' distinct N values while contributing no scaling.
    ''' </summary>
    Private Sub Unitari()
      m_lva = New List(Of Tupla)(2)
      m_lva.Add(New Tupla(1, 1.0, 1.0))
      m_lva.Add(New Tupla(10, 1.0, 1.0))
    End Sub

    ''' <summary>
    ''' One mutable row: an integer N with the two coefficients that go with it.
    ''' </summary>
    Friend Class Tupla
      Private m_n As Integer
      Private m_csi5 As Double
      Private m_csi6 As Double

      ''' <summary>
      ''' The parameterless row is N = 1 with both coefficients 1.0.
      ''' </summary>
      Public Sub New()
        Me.New(1, 1.0, 1.0)
      End Sub

      Friend Sub New(ByVal n As Integer, ByVal csi5 As Double, ByVal csi6 As Double)
        m_n = n
        m_csi5 = csi5
        m_csi6 = csi6
      End Sub

      ''' <summary>
      ''' Copies the three fields one by one, so the new row can be edited without affecting t.
      ''' </summary>
      Friend Sub New(ByVal t As Tupla)
        m_n = t.m_n
        m_csi5 = t.m_csi5
        m_csi6 = t.m_csi6
      End Sub

      Public Property N() As Integer
        Get
          Return m_n
        End Get
        Set(ByVal value As Integer)
          m_n = value
        End Set
      End Property

      Public Property Csi5() As Double
        Get
          Return m_csi5
        End Get
        Set(ByVal value As Double)
          m_csi5 = value
        End Set
      End Property

      Public Property Csi6() As Double
        Get
          Return m_csi6
        End Get
        Set(ByVal value As Double)
          m_csi6 = value
        End Set
      End Property
    End Class
  End Class

  ''' <summary>
  ''' Holds one factor for each of the resistance columns R1, R2 and R3, with a read-only flag fixed
  ''' at construction.
  ''' </summary>
  Public Class TabellaCap6p4pVI
    ''' <summary>
    ''' Set only by the constructors. Nothing in the class changes it afterwards, so a table keeps
    ''' its read-only state for its whole life.
    ''' </summary>
    Private m_ron As Boolean
    Private m_r1_gt, m_r2_gt, m_r3_gt As Double

    Public Sub New()
      Me.New(False)
    End Sub

    ''' <summary>
    ''' Loads the defaults through the private Predefinita, which does not test m_ron. This is why
    ''' the order of these two lines does not matter: even with sl = True the defaults are still
    ''' loaded.
    ''' </summary>
    Public Sub New(ByVal sl As Boolean)
      Predefinita()
      m_ron = sl
    End Sub

    ''' <summary>
    ''' Copies tab and keeps the source's read-only state.
    ''' </summary>
    Public Sub New(ByVal tab As TabellaCap6p4pVI)
      Me.New(tab, tab.SolaLettura)
    End Sub

    ''' <summary>
    ''' Does not run Predefinita; all three factors come from tab. Because sl is independent of
    ''' tab's flag, this can produce an editable copy of a read-only table, or the reverse.
    ''' </summary>
    Public Sub New(ByVal tab As TabellaCap6p4pVI, ByVal sl As Boolean)
      m_ron = sl
      m_r1_gt = tab.m_r1_gt
      m_r2_gt = tab.m_r2_gt
      m_r3_gt = tab.m_r3_gt
    End Sub

    Public ReadOnly Property SolaLettura() As Boolean
      Get
        Return m_ron
      End Get
    End Property

    ''' <summary>
    ''' Default property, so table(ColonnaResistenza.R2) reads the R2 factor; with the defaults this
    ''' gives 1.6. For any value other than R1, R2 or R3, the getter returns 1.0 and the setter
    ''' stores nothing, although it still throws first when the table is read-only.
    ''' </summary>
    Default Public Property GammaT(ByVal cr As ColonnaResistenza) As Double
      Get
        Select Case cr
          Case ColonnaResistenza.R1
            Return m_r1_gt
          Case ColonnaResistenza.R2
            Return m_r2_gt
          Case ColonnaResistenza.R3
            Return m_r3_gt
          Case Else
            Return 1.0
        End Select
      End Get
      Set(ByVal value As Double)
        If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
        Select Case cr
          Case ColonnaResistenza.R1 : m_r1_gt = value
          Case ColonnaResistenza.R2 : m_r2_gt = value
          Case ColonnaResistenza.R3 : m_r3_gt = value
        End Select
      End Set
    End Property

    ''' <summary>
    ''' Restores R1 = 1, R2 = 1.6 and R3 = 1.3, unless the table is read-only.
    ''' </summary>
    Public Sub ImpostaValoriPredefiniti()
      If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
      Predefinita()
    End Sub

    ''' <summary>
    ''' Sets all three factors to 1, unless the table is read-only.
    ''' </summary>
    Public Sub ImpostaValoriUnitari()
      If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
      Unitari()
    End Sub

    Private Sub Predefinita()
      m_r1_gt = 1
      m_r2_gt = 1.6
      m_r3_gt = 1.3
    End Sub

    Private Sub Unitari()
      m_r1_gt = 1
      m_r2_gt = 1
      m_r3_gt = 1
    End Sub
  End Class

  ''' <summary>
  ''' Holds three factors for each resistance column, nine values in total, each exposed by column
  ''' through its own property.
  ''' </summary>
  Public Class TabellaCap6p5pI
    Private m_ron As Boolean
    ''' <summary>
    ''' The prefix gives the column (r1, r2, r3). The suffix gives the property that exposes the
    ''' value: grcp for GammaCapPor, grsc for GammaSco and grtv for GammaTerVal.
    ''' </summary>
    Private m_r1_grcp, m_r1_grsc, m_r1_grtv As Double
    Private m_r2_grcp, m_r2_grsc, m_r2_grtv As Double
    Private m_r3_grcp, m_r3_grsc, m_r3_grtv As Double

    Public Sub New()
      Me.New(False)
    End Sub

    Public Sub New(ByVal sl As Boolean)
      Predefinita()
      m_ron = sl
    End Sub

    Public Sub New(ByVal tab As TabellaCap6p5pI)
      Me.New(tab, tab.SolaLettura)
    End Sub

    ''' <summary>
    ''' Copies all nine values from tab and takes the read-only state from sl, not from tab.
    ''' </summary>
    Public Sub New(ByVal tab As TabellaCap6p5pI, ByVal sl As Boolean)
      m_ron = sl
      m_r1_grcp = tab.m_r1_grcp
      m_r1_grsc = tab.m_r1_grsc
      m_r1_grtv = tab.m_r1_grtv
      m_r2_grcp = tab.m_r2_grcp
      m_r2_grsc = tab.m_r2_grsc
      m_r2_grtv = tab.m_r2_grtv
      m_r3_grcp = tab.m_r3_grcp
      m_r3_grsc = tab.m_r3_grsc
      m_r3_grtv = tab.m_r3_grtv
    End Sub

    Public ReadOnly Property SolaLettura() As Boolean
      Get
        Return m_ron
      End Get
    End Property

    ''' <summary>
    ''' Default property for the grcp value of column cr. An unknown column reads as 1.0 and its
    ''' writes are ignored.
    ''' </summary>
    Default Public Property GammaCapPor(ByVal cr As ColonnaResistenza) As Double
      Get
        Select Case cr
          Case ColonnaResistenza.R1
            Return m_r1_grcp
          Case ColonnaResistenza.R2
            Return m_r2_grcp
          Case ColonnaResistenza.R3
            Return m_r3_grcp
          Case Else
            Return 1.0
        End Select
      End Get
      Set(ByVal value As Double)
        If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
        Select Case cr
          Case ColonnaResistenza.R1 : m_r1_grcp = value
          Case ColonnaResistenza.R2 : m_r2_grcp = value
          Case ColonnaResistenza.R3 : m_r3_grcp = value
        End Select
      End Set
    End Property

    ''' <summary>
    ''' Same pattern as GammaCapPor, over the grsc fields. Defaults give 1.0 for R1 and R2 and 1.1
    ''' for R3.
    ''' </summary>
    Public Property GammaSco(ByVal cr As ColonnaResistenza) As Double
      Get
        Select Case cr
          Case ColonnaResistenza.R1
            Return m_r1_grsc
          Case ColonnaResistenza.R2
            Return m_r2_grsc
          Case ColonnaResistenza.R3
            Return m_r3_grsc
          Case Else
            Return 1.0
        End Select
      End Get
      Set(ByVal value As Double)
        If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
        Select Case cr
          Case ColonnaResistenza.R1 : m_r1_grsc = value
          Case ColonnaResistenza.R2 : m_r2_grsc = value
          Case ColonnaResistenza.R3 : m_r3_grsc = value
        End Select
      End Set
    End Property

    ''' <summary>
    ''' Same pattern, over the grtv fields. Defaults give 1.0 for R1 and R2 and 1.4 for R3.
    ''' </summary>
    Public Property GammaTerVal(ByVal cr As ColonnaResistenza) As Double
      Get
        Select Case cr
          Case ColonnaResistenza.R1
            Return m_r1_grtv
          Case ColonnaResistenza.R2
            Return m_r2_grtv
          Case ColonnaResistenza.R3
            Return m_r3_grtv
          Case Else
            Return 1.0
        End Select
      End Get
      Set(ByVal value As Double)
        If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
        Select Case cr
          Case ColonnaResistenza.R1 : m_r1_grtv = value
          Case ColonnaResistenza.R2 : m_r2_grtv = value
          Case ColonnaResistenza.R3 : m_r3_grtv = value
        End Select
      End Set
    End Property

    Public Sub ImpostaValoriPredefiniti()
      If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
      Predefinita()
    End Sub

    Public Sub ImpostaValoriUnitari()
      If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
      Unitari()
    End Sub

    ''' <summary>
    ''' In the defaults only column R3 differs from 1: 1.4, 1.1 and 1.4 for the three properties.
    ''' Columns R1 and R2 are all 1.0.
    ''' </summary>
    Private Sub Predefinita()
      m_r1_grcp = 1.0
      m_r1_grsc = 1.0
      m_r1_grtv = 1.0
      m_r2_grcp = 1.0
      m_r2_grsc = 1.0
      m_r2_grtv = 1.0
      m_r3_grcp = 1.4
      m_r3_grsc = 1.1
      m_r3_grtv = 1.4
    End Sub

    Private Sub Unitari()
      m_r1_grcp = 1
      m_r1_grsc = 1
      m_r1_grtv = 1
      m_r2_grcp = 1
      m_r2_grsc = 1
      m_r2_grtv = 1
      m_r3_grcp = 1
      m_r3_grsc = 1
      m_r3_grtv = 1
    End Sub
  End Class

  ''' <summary>
  ''' Holds two scalar factors that are not split by column, with the same read-only flag and reset
  ''' methods as the other tables.
  ''' </summary>
  Public Class TabellaCap6p6pI
    Private m_ron As Boolean
    Private m_grat, m_grap As Double

    Public Sub New()
      Me.New(False)
    End Sub

    Public Sub New(ByVal sl As Boolean)
      Predefinita()
      m_ron = sl
    End Sub

    Public Sub New(ByVal tab As TabellaCap6p6pI)
      Me.New(tab, tab.SolaLettura)
    End Sub

    ''' <summary>
    ''' Copies both factors and takes the read-only state from sl.
    ''' </summary>
    Public Sub New(ByVal tab As TabellaCap6p6pI, ByVal sl As Boolean)
      m_ron = sl
      m_grat = tab.m_grat
      m_grap = tab.m_grap
    End Sub

    Public ReadOnly Property SolaLettura() As Boolean
      Get
        Return m_ron
      End Get
    End Property

    ''' <summary>
    ''' Exposes m_grat, which is 1.1 by default. A read-only table throws on write.
    ''' </summary>
    Public Property GammaTem() As Double
      Get
        Return m_grat
      End Get
      Set(ByVal value As Double)
        If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
        m_grat = value
      End Set
    End Property

    ''' <summary>
    ''' Exposes m_grap, which is 1.2 by default. A read-only table throws on write.
    ''' </summary>
    Public Property GammaPer() As Double
      Get
        Return m_grap
      End Get
      Set(ByVal value As Double)
        If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
        m_grap = value
      End Set
    End Property

    Public Sub ImpostaValoriPredefiniti()
      If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
      Predefinita()
    End Sub

    Public Sub ImpostaValoriUnitari()
      If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
      Unitari()
    End Sub

    ''' <summary>
    ''' The defaults are 1.1 for GammaTem and 1.2 for GammaPer.
    ''' </summary>
    Private Sub Predefinita()
      m_grat = 1.1
      m_grap = 1.2
    End Sub

    Private Sub Unitari()
      m_grat = 1
      m_grap = 1
    End Sub
  End Class

  ''' <summary>
  ''' A variable-length table of rows, each holding an integer N and two coefficients. The row count
  ''' can be changed through NumeroCoppie.
  ''' </summary>
  Public Class TabellaCap6p6pII
    Private m_ron As Boolean
    Private m_lva As List(Of Tupla)

    Public Sub New()
      Me.New(False)
    End Sub

    Public Sub New(ByVal sl As Boolean)
      Predefinita()
      m_ron = sl
    End Sub

    Public Sub New(ByVal tab As TabellaCap6p6pII)
      Me.New(tab, tab.SolaLettura)
    End Sub

    ''' <summary>
    ''' Builds a new row for each source row, so later edits to either table never reach the other.
    ''' An empty source gives an empty copy.
    ''' </summary>
    Public Sub New(ByVal tab As TabellaCap6p6pII, ByVal sl As Boolean)
      Dim i As Integer

      m_ron = sl

      m_lva = New List(Of Tupla)(tab.m_lva.Count)
      For i = 0 To tab.m_lva.Count - 1
        m_lva.Add(New Tupla(tab.m_lva(i)))
      Next i
    End Sub

    Public ReadOnly Property SolaLettura() As Boolean
      Get
        Return m_ron
      End Get
    End Property

    ''' <summary>
    ''' Resizes the row list while keeping the existing rows. With 3 rows, setting 5 appends two
    ''' rows (1, 1.0, 1.0); setting 1 removes the last two rows and keeps the first; setting 0 or
    ''' any negative value empties the table.
    ''' </summary>
    Public Property NumeroCoppie() As Integer
      Get
        Return m_lva.Count
      End Get
      Set(ByVal value As Integer)
        If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
        If value <= 0 Then
          m_lva.Clear()
        ElseIf value > m_lva.Count Then
          Do While value > m_lva.Count
            m_lva.Add(New Tupla)
          Loop
        ElseIf value < m_lva.Count Then
          Do While value < m_lva.Count
            ' Rows are always removed from the end, so the rows that remain keep their index.
            m_lva.RemoveAt(m_lva.Count - 1)
          Loop
        End If
      End Set
    End Property

    ''' <summary>
    ''' Default property: table(i) reads or writes N of row i. Index checking is left to the List.
    ''' </summary>
    Default Public Property N(ByVal i As Integer) As Integer
      Get
        Return m_lva(i).N
      End Get
      Set(ByVal value As Integer)
        If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
        m_lva(i).N = value
      End Set
    End Property

    ''' <summary>
    ''' First coefficient of row i. A read-only table throws before any write.
    ''' </summary>
    Public Property CsiA1(ByVal i As Integer) As Double
      Get
        Return m_lva(i).CsiA1
      End Get
      Set(ByVal value As Double)
        If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
        m_lva(i).CsiA1 = value
      End Set
    End Property

    ''' <summary>
    ''' Second coefficient of row i. A read-only table throws before any write.
    ''' </summary>
    Public Property CsiA2(ByVal i As Integer) As Double
      Get
        Return m_lva(i).CsiA2
      End Get
      Set(ByVal value As Double)
        If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
        m_lva(i).CsiA2 = value
      End Set
    End Property

    ''' <summary>
    ''' Returns the stored list itself. Predefinita and Unitari replace that list, so a reference
    ''' taken earlier stops following the table after a reset.
    ''' </summary>
    Friend ReadOnly Property Dati() As List(Of Tupla)
      Get
        Return m_lva
      End Get
    End Property

    Public Sub ImpostaValoriPredefiniti()
      If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
      Predefinita()
    End Sub

    Public Sub ImpostaValoriUnitari()
      If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
      Unitari()
    End Sub

    ''' <summary>
    ''' Three default rows, with N from 1 to 3 and both coefficients falling as N grows.
    ''' </summary>
    Private Sub Predefinita()
      m_lva = New List(Of Tupla)(3)
      m_lva.Add(New Tupla(1, 1.5, 1.5))
      m_lva.Add(New Tupla(2, 1.4, 1.3))
      m_lva.Add(New Tupla(3, 1.3, 1.2))
    End Sub

    ''' <summary>
    ''' Two unit rows at N = 1 and N = 10, both with coefficients 1.0.
    ''' </summary>
    Private Sub Unitari()
      m_lva = New List(Of Tupla)(2)
      m_lva.Add(New Tupla(1, 1.0, 1.0))
      m_lva.Add(New Tupla(10, 1.0, 1.0))
    End Sub

    ''' <summary>
    ''' One mutable row of this table: N with the two coefficients exposed as CsiA1 and CsiA2.
    ''' </summary>
    Friend Class Tupla
      Private m_n As Integer
      Private m_csia1 As Double
      Private m_csia2 As Double

      ''' <summary>
      ''' The row that NumeroCoppie appends when the table grows: N = 1, both coefficients 1.0.
      ''' </summary>
      Public Sub New()
        Me.New(1, 1.0, 1.0)
      End Sub

      Friend Sub New(ByVal n As Integer, ByVal csia1 As Double, ByVal csia2 As Double)
        m_n = n
        m_csia1 = csia1
        m_csia2 = csia2
      End Sub

      ''' <summary>
      ''' A field-by-field copy, used by the table's copy constructor so that rows are never shared.
      ''' </summary>
      Friend Sub New(ByVal t As Tupla)
        m_n = t.m_n
        m_csia1 = t.m_csia1
        m_csia2 = t.m_csia2
      End Sub

      Public Property N() As Integer
        Get
          Return m_n
        End Get
        Set(ByVal value As Integer)
          m_n = value
        End Set
      End Property

      Public Property CsiA1() As Double
        Get
          Return m_csia1
        End Get
        Set(ByVal value As Double)
          m_csia1 = value
        End Set
      End Property

      Public Property CsiA2() As Double
        Get
          Return m_csia2
        End Get
        Set(ByVal value As Double)
          m_csia2 = value
        End Set
      End Property
    End Class
  End Class

  ''' <summary>
  ''' Same structure as TabellaCap6p6pII, but its coefficients are exposed as CsiA3 and CsiA4 and it
  ''' has different defaults.
  ''' </summary>
  Public Class TabellaCap6p6pIII
    Private m_ron As Boolean
    Private m_lva As List(Of Tupla)

    Public Sub New()
      Me.New(False)
    End Sub

    Public Sub New(ByVal sl As Boolean)
      Predefinita()
      m_ron = sl
    End Sub

    Public Sub New(ByVal tab As TabellaCap6p6pIII)
      Me.New(tab, tab.SolaLettura)
    End Sub

    ''' <summary>
    ''' Copies each row into a new Tupla, so the two tables do not share rows.
    ''' </summary>
    Public Sub New(ByVal tab As TabellaCap6p6pIII, ByVal sl As Boolean)
      Dim i As Integer

      m_ron = sl

      m_lva = New List(Of Tupla)(tab.m_lva.Count)
      For i = 0 To tab.m_lva.Count - 1
        m_lva.Add(New Tupla(tab.m_lva(i)))
      Next i
    End Sub

    Public ReadOnly Property SolaLettura() As Boolean
      Get
        Return m_ron
      End Get
    End Property

    ''' <summary>
    ''' Resizes in the same way as the other variable table. A value of 0 or less clears it, growth
    ''' appends (1, 1.0, 1.0) rows, and shrinking drops rows from the end.
    ''' </summary>
    Public Property NumeroCoppie() As Integer
      Get
        Return m_lva.Count
      End Get
      Set(ByVal value As Integer)
        If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
        If value <= 0 Then
          m_lva.Clear()
        ElseIf value > m_lva.Count Then
          Do While value > m_lva.Count
            m_lva.Add(New Tupla)
          Loop
        ElseIf value < m_lva.Count Then
          Do While value < m_lva.Count
            m_lva.RemoveAt(m_lva.Count - 1)
          Loop
        End If
      End Set
    End Property

    ''' <summary>
    ''' Default property over N of row i.
    ''' </summary>
    Default Public Property N(ByVal i As Integer) As Integer
      Get
        Return m_lva(i).N
      End Get
      Set(ByVal value As Integer)
        If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
        m_lva(i).N = value
      End Set
    End Property

    ''' <summary>
    ''' First coefficient of row i. A read-only table throws before any write.
    ''' </summary>
    Public Property CsiA3(ByVal i As Integer) As Double
      Get
        Return m_lva(i).CsiA3
      End Get
      Set(ByVal value As Double)
        If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
        m_lva(i).CsiA3 = value
      End Set
    End Property

    ''' <summary>
    ''' Second coefficient of row i. A read-only table throws before any write.
    ''' </summary>
    Public Property CsiA4(ByVal i As Integer) As Double
      Get
        Return m_lva(i).CsiA4
      End Get
      Set(ByVal value As Double)
        If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
        m_lva(i).CsiA4 = value
      End Set
    End Property

    Friend ReadOnly Property Dati() As List(Of Tupla)
      Get
        Return m_lva
      End Get
    End Property

    Public Sub ImpostaValoriPredefiniti()
      If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
      Predefinita()
    End Sub

    Public Sub ImpostaValoriUnitari()
      If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
      Unitari()
    End Sub

    ''' <summary>
    ''' Five default rows with N from 1 to 5. Both coefficients fall from 1.8 at each step.
    ''' </summary>
    Private Sub Predefinita()
      m_lva = New List(Of Tupla)(5)
      m_lva.Add(New Tupla(1, 1.8, 1.8))
      m_lva.Add(New Tupla(2, 1.75, 1.7))
      m_lva.Add(New Tupla(3, 1.7, 1.65))
      m_lva.Add(New Tupla(4, 1.65, 1.6))
      m_lva.Add(New Tupla(5, 1.6, 1.55))
    End Sub

    ''' <summary>
    ''' Two unit rows at N = 1 and N = 10.
    ''' </summary>
    Private Sub Unitari()
      m_lva = New List(Of Tupla)(2)
      m_lva.Add(New Tupla(1, 1.0, 1.0))
      m_lva.Add(New Tupla(10, 1.0, 1.0))
    End Sub

    ''' <summary>
    ''' One mutable row: N with the two coefficients exposed as CsiA3 and CsiA4.
    ''' </summary>
    Friend Class Tupla
      Private m_n As Integer
      Private m_csia3 As Double
      Private m_csia4 As Double

      ''' <summary>
      ''' The row appended when NumeroCoppie grows.
      ''' </summary>
      Public Sub New()
        Me.New(1, 1.0, 1.0)
      End Sub

      Friend Sub New(ByVal n As Integer, ByVal csia3 As Double, ByVal csia4 As Double)
        m_n = n
        m_csia3 = csia3
        m_csia4 = csia4
      End Sub

      Friend Sub New(ByVal t As Tupla)
        m_n = t.m_n
        m_csia3 = t.m_csia3
        m_csia4 = t.m_csia4
      End Sub

      Public Property N() As Integer
        Get
          Return m_n
        End Get
        Set(ByVal value As Integer)
          m_n = value
        End Set
      End Property

      Public Property CsiA3() As Double
        Get
          Return m_csia3
        End Get
        Set(ByVal value As Double)
          m_csia3 = value
        End Set
      End Property

      Public Property CsiA4() As Double
        Get
          Return m_csia4
        End Get
        Set(ByVal value As Double)
          m_csia4 = value
        End Set
      End Property
    End Class
  End Class

  ''' <summary>
  ''' Parameters for one return period. Ag is stored only in m/s², and the g-based properties
  ''' convert that single value on every read and write, so all three views of ag always agree.
  ''' </summary>
  Public Class ParSpeDatoTr
    Private m_tr, m_ag, m_f0, m_tc As Double

    Public Sub New()
      ' Return period and all three parameters are set to 0.
      Me.New(0, 0, 0, 0)
    End Sub

    ''' <summary>
    ''' Sets only the return period and leaves ag, F0 and Tc at 0. The default ParSpeDatoPunto uses
    ''' this to create its nine empty entries.
    ''' </summary>
    Friend Sub New(ByVal tr As Double)
      Me.New(tr, 0, 0, 0)
    End Sub

    Friend Sub New(ByVal tr As Double, ByVal ag As Double, ByVal f0 As Double, ByVal tc As Double)
      m_tr = tr
      m_ag = ag
      m_f0 = f0
      m_tc = tc
    End Sub

    ''' <summary>
    ''' Copies all four values, so the new object is independent of d.
    ''' </summary>
    Public Sub New(ByVal d As ParSpeDatoTr)
      m_tr = d.m_tr
      m_ag = d.m_ag
      m_f0 = d.m_f0
      m_tc = d.m_tc
    End Sub

    ''' <summary>
    ''' Public read. Only code in the same assembly can change the return period.
    ''' </summary>
    Public Property Tr() As Double
      Get
        Return m_tr
      End Get
      Friend Set(ByVal value As Double)
        m_tr = value
      End Set
    End Property

    Public Property Ag() As Double
      Get
        Return m_ag
      End Get
      Set(ByVal value As Double)
        m_ag = value
      End Set
    End Property

    ''' <summary>
    ''' Converts the stored m/s² value to g on read, and a value in g back to m/s² on write. m_ag is
    ''' the only storage, so Ag, AgInG and AgInGDecimi never disagree.
    ''' </summary>
    Public Property AgInG() As Double
      Get
        Return ConvertiAccelerazione(m_ag, UnitaAccelerazione.MetroAlSecondo2, UnitaAccelerazione.Gn)
      End Get
      Set(ByVal value As Double)
        m_ag = ConvertiAccelerazione(value, UnitaAccelerazione.Gn, UnitaAccelerazione.MetroAlSecondo2)
      End Set
    End Property

    ''' <summary>
    ''' Same conversion as AgInG, but using the tenths-of-g unit.
    ''' </summary>
    Public Property AgInGDecimi() As Double
      Get
        Return ConvertiAccelerazione(m_ag, UnitaAccelerazione.MetroAlSecondo2, UnitaAccelerazione.GnDecimi)
      End Get
      Set(ByVal value As Double)
        m_ag = ConvertiAccelerazione(value, UnitaAccelerazione.GnDecimi, UnitaAccelerazione.MetroAlSecondo2)
      End Set
    End Property

    Public Property F0() As Double
      Get
        Return m_f0
      End Get
      Set(ByVal value As Double)
        m_f0 = value
      End Set
    End Property

    Public Property Tc() As Double
      Get
        Return m_tc
      End Get
      Set(ByVal value As Double)
        m_tc = value
      End Set
    End Property
  End Class

  Partial Public Class ParSpeDatoPunto
    ''' <summary>
    ''' Numeric identifier of the point, stored as given.
    ''' </summary>
    Private m_id As Integer
    Private m_lon, m_lat As Double
    ''' <summary>
    ''' One ParSpeDatoTr for each return period, from 30 to 2475. The field suffix matches the Tr
    ''' used by the default constructor.
    ''' </summary>
    Private m_dt30, m_dt50, m_dt72, m_dt101, m_dt140, m_dt201, m_dt475, m_dt975, m_dt2475 As ParSpeDatoTr

    ''' <summary>
    ''' Id and both coordinates are 0. Each of the nine entries gets its own return period, with ag,
    ''' F0 and Tc left at 0.
    ''' </summary>
    Public Sub New()
      Me.New(0, 0, 0, _
          New ParSpeDatoTr(30), New ParSpeDatoTr(50), New ParSpeDatoTr(72), New ParSpeDatoTr(101), _
          New ParSpeDatoTr(140), New ParSpeDatoTr(201), New ParSpeDatoTr(475), New ParSpeDatoTr(975), _
          New ParSpeDatoTr(2475))
    End Sub

    ''' <summary>
    ''' Stores the nine objects by reference without copying them, so a caller that keeps them
    ''' shares them with this point.
    ''' </summary>
    Friend Sub New(ByVal id As Integer, ByVal lon As Double, ByVal lat As Double, _
                   ByVal dt30 As ParSpeDatoTr, _
                   ByVal dt50 As ParSpeDatoTr, ByVal dt72 As ParSpeDatoTr, ByVal dt101 As ParSpeDatoTr, _
                   ByVal dt140 As ParSpeDatoTr, ByVal dt201 As ParSpeDatoTr, ByVal dt475 As ParSpeDatoTr, _
                   ByVal dt975 As ParSpeDatoTr, ByVal dt2475 As ParSpeDatoTr)
      m_id = id
      m_lon = lon
      m_lat = lat
      m_dt30 = dt30
      m_dt50 = dt50
      m_dt72 = dt72
      m_dt101 = dt101
      m_dt140 = dt140
      m_dt201 = dt201
      m_dt475 = dt475
      m_dt975 = dt975
      m_dt2475 = dt2475
    End Sub

    ''' <summary>
    ''' Copies each of the nine entries into a new ParSpeDatoTr, so changing Ag, F0 or Tc on the
    ''' copy leaves d untouched.
    ''' </summary>
    Public Sub New(ByVal d As ParSpeDatoPunto)
      m_id = d.m_id
      m_lon = d.m_lon
      m_lat = d.m_lat
      m_dt30 = New ParSpeDatoTr(d.m_dt30)
      m_dt50 = New ParSpeDatoTr(d.m_dt50)
      m_dt72 = New ParSpeDatoTr(d.m_dt72)
      m_dt101 = New ParSpeDatoTr(d.m_dt101)
      m_dt140 = New ParSpeDatoTr(d.m_dt140)
      m_dt201 = New ParSpeDatoTr(d.m_dt201)
      m_dt475 = New ParSpeDatoTr(d.m_dt475)
      m_dt975 = New ParSpeDatoTr(d.m_dt975)
      m_dt2475 = New ParSpeDatoTr(d.m_dt2475)
    End Sub

    Public Property Id() As Integer
      Get
        Return m_id
      End Get
      Set(ByVal value As Integer)
        m_id = value
      End Set
    End Property

    Public Property Longitudine() As Double
      Get
        Return m_lon
      End Get
      Set(ByVal value As Double)
        m_lon = value
      End Set
    End Property

    Public Property Latitudine() As Double
      Get
        Return m_lat
      End Get
      Set(ByVal value As Double)
        m_lat = value
      End Set
    End Property

    ''' <summary>
    ''' Returns the stored object, not a copy. Its Ag, F0 and Tc have public setters, so callers can
    ''' change this point's data in place; only replacing the whole object is restricted to the
    ''' assembly.
    ''' </summary>
    Public Property DatiTr30() As ParSpeDatoTr
      Get
        Return m_dt30
      End Get
      Friend Set(ByVal value As ParSpeDatoTr)
        m_dt30 = value
      End Set
    End Property

    Public Property DatiTr50() As ParSpeDatoTr
      Get
        Return m_dt50
      End Get
      Friend Set(ByVal value As ParSpeDatoTr)
        m_dt50 = value
      End Set
    End Property

    Public Property DatiTr72() As ParSpeDatoTr
      Get
        Return m_dt72
      End Get
      Friend Set(ByVal value As ParSpeDatoTr)
        m_dt72 = value
      End Set
    End Property

    Public Property DatiTr101() As ParSpeDatoTr
      Get
        Return m_dt101
      End Get
      Friend Set(ByVal value As ParSpeDatoTr)
        m_dt101 = value
      End Set
    End Property

    Public Property DatiTr140() As ParSpeDatoTr
      Get
        Return m_dt140
      End Get
      Friend Set(ByVal value As ParSpeDatoTr)
        m_dt140 = value
      End Set
    End Property

    Public Property DatiTr201() As ParSpeDatoTr
      Get
        Return m_dt201
      End Get
      Friend Set(ByVal value As ParSpeDatoTr)
        m_dt201 = value
      End Set
    End Property

    Public Property DatiTr475() As ParSpeDatoTr
      Get
        Return m_dt475
      End Get
      Friend Set(ByVal value As ParSpeDatoTr)
        m_dt475 = value
      End Set
    End Property

    Public Property DatiTr975() As ParSpeDatoTr
      Get
        Return m_dt975
      End Get
      Friend Set(ByVal value As ParSpeDatoTr)
        m_dt975 = value
      End Set
    End Property

    ''' <summary>
    ''' Same pattern as DatiTr30, for the longest return period held by the point.
    ''' </summary>
    Public Property DatiTr2475() As ParSpeDatoTr
      Get
        Return m_dt2475
      End Get
      Friend Set(ByVal value As ParSpeDatoTr)
        m_dt2475 = value
      End Set
    End Property
  End Class
End Module
