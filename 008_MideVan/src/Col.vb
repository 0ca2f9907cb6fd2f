Imports System.Drawing

Public Module Col

  ''' <summary>
  ''' Distanza tra colori (in base agli R G B) usata per vedere se hanno sufficiente differenza.
  ''' </summary>
  ''' <param name="a">primo colore</param>
  ''' <param name="b">secondo colore</param>
  ''' <remarks>da <a href="http://www.compuphase.com/cmetric.htm"/></remarks>
  Public Function Distanza(a As Color, b As Color) As Integer

    Dim rm, r, g, b2 As Integer
    ' Channels are widened to Integer first, so differences can go negative and the sum 255 + 255
    ' fits.
    rm = (CInt(a.R) + CInt(b.R)) \ 2
    r = CInt(a.R) - CInt(b.R)
    g = CInt(a.G) - CInt(b.G)
    b2 = CInt(a.B) - CInt(b.B)

    ' This is a squared distance with no square root, so thresholds must be squared too. The red
    ' and blue weights shift with the mean red rm, as (512 + rm) / 256 and (767 - rm) / 256, while
    ' green always weighs 4. The operands are non-negative, so >> 8 divides by 256 and rounds
    ' down. Example, black against white: rm 127 and every difference is 255, giving 162308 +
    ' 260100 + 162562 = 584970.
    Return ((512 + rm) * r * r >> 8) + 4 * g * g + ((767 - rm) * b2 * b2 >> 8)

  End Function

  ''' <summary>
  ''' Calcola un colore medio tra due colori.
  ''' </summary>
  Public Function ColoreMedio(c0 As Color, c1 As Color) As Color

    ' The sums are kept in Integer so two Byte channels can add up to 510.
    Dim a As Integer = c0.A
    a += c1.A
    Dim r As Integer = c0.R
    r += c1.R
    Dim g As Integer = c0.G
    g += c1.G
    Dim b As Integer = c0.B
    b += c1.B
    ' Integer division truncates: 255 and 0 average to 127. The weighted overload with t = 0.5
    ' turns 127.5 into 128, because CInt rounds halves to even.
    Return Color.FromArgb(a \ 2, r \ 2, g \ 2, b \ 2)

  End Function

  ''' <summary>
  ''' Calcola un colore medio tra due colori.
  ''' </summary>
  Public Function ColoreMedio(c0 As Color, c1 As Color, t As Single) As Color
    Dim a!, r!, g!, b!
    Dim m = 1 - t
    ' t = 0 gives c0 and t = 1 gives c1. Outside 0..1 the channels are extrapolated and then
    ' clamped, so FromArgb only ever receives 0..255.
    a = c0.A * m : a += c1.A * t : a = Math.Max(Math.Min(a, 255), 0)
    r = c0.R * m : r += c1.R * t : r = Math.Max(Math.Min(r, 255), 0)
    g = c0.G * m : g += c1.G * t : g = Math.Max(Math.Min(g, 255), 0)
    b = c0.B * m : b += c1.B * t : b = Math.Max(Math.Min(b, 255), 0)
    Return Color.FromArgb(CInt(a), CInt(r), CInt(g), CInt(b))
  End Function

  ''' <summary>
  ''' Calcola un colore medio bilineare tra quattro colori.
  ''' </summary>
  Public Function ColoreMedio(c0 As Color, c1 As Color, c2 As Color, c3 As Color, t1 As Single, t2 As Single) As Color
    ' Bilinear corners: c0 sits at (t1, t2) = (0, 0), c1 at (1, 0), c2 at (1, 1) and c3 at (0, 1).
    ' Example: t1 = t2 = 0.5 gives the plain average of all four. There is no clamping here, so t1
    ' or t2 outside 0..1 can push a channel past 0..255, and FromArgb then throws.
    Dim a!, b! : a = c0.A : b = CSng(c1.A) - CSng(c0.A)
    Dim c = CSng(c3.A) - CSng(c0.A) : Dim d = CSng(c0.A) - CSng(c1.A) + CSng(c2.A) - CSng(c3.A)
    a = a + b * t1 + c * t2 + d * t1 * t2
    Dim r!, s!, t!, u! : r = c0.R : s = CSng(c1.R) - CSng(c0.R)
    t = CSng(c3.R) - CSng(c0.R) : u = CSng(c0.R) - CSng(c1.R) + CSng(c2.R) - CSng(c3.R)
    r = r + s * t1 + t * t2 + u * t1 * t2
    Dim g!, h!, i!, j! : g = c0.G : h = CSng(c1.G) - CSng(c0.G)
    i = CSng(c3.G) - CSng(c0.G) : j = CSng(c0.G) - CSng(c1.G) + CSng(c2.G) - CSng(c3.G)
    g = g + h * t1 + i * t2 + j * t1 * t2
    Dim b0, b1, b2, b3 As Single : b0 = c0.B : b1 = CSng(c1.B) - CSng(c0.B)
    b2 = CSng(c3.B) - CSng(c0.B) : b3 = CSng(c0.B) - CSng(c1.B) + CSng(c2.B) - CSng(c3.B)
    b0 = b0 + b1 * t1 + b2 * t2 + b3 * t1 * t2
    Return Color.FromArgb(CInt(a), CInt(r), CInt(g), CInt(b0))
  End Function

  ''' <summary>
  ''' Costruisce un colore composto tra primo e secondo piano, in base
  ''' al valore di <see cref="Color.A"/>.
  ''' </summary>
  ''' <param name="cpp">colore in primo piano</param>
  ''' <param name="csf">colore di sfondo</param>
  ''' <param name="cal">ricalcolo dell'alpha: un valore negativo usa l'alpha dello sfondo,
  ''' un valore positivo quello in primo piano, zero li fonde.</param>
  ''' <returns>il colore risultante</returns>
  Public Function ColoreAlphaBlend(cpp As Color, csf As Color, cal As Integer) As Color
    Dim r, g, b, a As Integer
    Dim pa, sa As Single
    ' pa is the foreground share in 0..1 and sa is the rest. Example: cpp.A 128 gives pa about
    ' 0.502, so the mix is nearly even. The RGB result is the same for every cal; only the
    ' returned alpha depends on it.
    pa = cpp.A / 255.0F
    sa = 1.0F - pa
    r = CInt(cpp.R * pa + csf.R * sa)
    g = CInt(cpp.G * pa + csf.G * sa)
    b = CInt(cpp.B * pa + csf.B * sa)
    If cal < 0 Then
      Return Color.FromArgb(csf.A, r, g, b)
    ElseIf cal > 0 Then
      Return Color.FromArgb(cpp.A, r, g, b)
    Else
      ' With cal = 0, alpha is mixed using the same pa. Example: cpp.A 255 gives 255, and cpp.A 0
      ' gives csf.A.
      a = CInt(cpp.A * pa + csf.A * sa)
      Return Color.FromArgb(a, r, g, b)
    End If
  End Function

  ''' <summary>
  ''' Calcola il colore evidenziato di un componente.
  ''' </summary>
  Public Function ColoreEvidenziato(c As Color) As Color
    Dim iHue, iSaturation, iLuminosity As Single
    RgbInHsl(c.R, c.G, c.B, iHue, iSaturation, iLuminosity)
    ' Dark colours are lightened and light ones are darkened, each by a quarter of their distance
    ' from the nearer end. Examples: L 0.2 becomes 0.4, and L 0.8 becomes 0.6.
    If iLuminosity < 0.5 Then
      iLuminosity = 1.0F - (1.0F - iLuminosity) * 0.75F
    Else
      iLuminosity = iLuminosity * 0.75F
    End If
    ' The alpha of c is not carried over, because HslInRgb returns an opaque colour.
    Return HslInRgb(iHue, iSaturation, iLuminosity)
  End Function

  ''' <summary>
  ''' Calcola un grigio la cui grigiosità rappresenta l'input immesso.
  ''' </summary>
  ''' <param name="i">luminosità tra 0 e 1, troncata se fuori intervallo</param>
  Public Function GrigioDaLuminosita(i As Single) As Color
    Dim lum As Integer
    ' CInt rounds halves to even, so i = 0.5 gives 127.5 and then 128.
    lum = CInt(Math.Max(Math.Min(255 * i, 255), 0))
    Return Color.FromArgb(255, lum, lum, lum)
  End Function

  ''' <summary>
  ''' Moltiplica un colore moltiplicando i suoi 3 canali rgb
  ''' e opzionalmente anche l'alpha.
  ''' </summary>
  ''' <param name="c">colore da moltiplicare</param>
  ''' <param name="coef">coefficiente per cui moltiplicare</param>
  ''' <param name="al">vero se va calcolato anche alpha</param>
  ''' <returns>il colore moltiplicato</returns>
  ''' <remarks>ogni canale è troncato tra 0 e 255</remarks>
  Public Function MoltiplicaColore(c As Color, coef As Single, al As Boolean) As Color
    Dim ca, cr, cg, cb As Single
    ca = c.A
    If al Then : ca *= coef : End If
    ca = Math.Max(Math.Min(ca, 255), 0)
    ' A coef above 1 brightens a channel up to 255, and a negative coef gives 0.
    cr = c.R * coef
    cr = Math.Max(Math.Min(cr, 255), 0)
    cg = c.G * coef
    cg = Math.Max(Math.Min(cg, 255), 0)
    cb = c.B * coef
    cb = Math.Max(Math.Min(cb, 255), 0)
    Return Color.FromArgb(CInt(ca), CInt(cr), CInt(cg), CInt(cb))
  End Function

  ''' <summary>
  ''' Moltiplica un colore moltiplicando solo l'alpha.
  ''' </summary>
  ''' <param name="c">colore da moltiplicare</param>
  ''' <param name="coef">coefficiente per cui moltiplicare</param>
  ''' <returns>il colore moltiplicato</returns>
  ''' <remarks>il canale alpha di colore risultante è troncato tra 0 e 255</remarks>
  Public Function MoltiplicaAlpha(c As Color, coef As Single) As Color
    Dim ca As Single = c.A * coef
    ca = Math.Max(Math.Min(ca, 255), 0)
    Return Color.FromArgb(CInt(ca), c.R, c.G, c.B)
  End Function

  ''' <summary>
  ''' Moltiplica un colore moltiplicando solo il canale red.
  ''' </summary>
  ''' <param name="c">colore da moltiplicare</param>
  ''' <param name="coef">coefficiente per cui moltiplicare</param>
  ''' <returns>il colore moltiplicato</returns>
  ''' <remarks>il canale red di colore risultante è troncato tra 0 e 255</remarks>
  Public Function MoltiplicaRed(c As Color, coef As Single) As Color
    Dim cr As Single = c.R * coef
    cr = Math.Max(Math.Min(cr, 255), 0)
    Return Color.FromArgb(c.A, CInt(cr), c.G, c.B)
  End Function

  ''' <summary>
  ''' Moltiplica un colore moltiplicando solo il canale green.
  ''' </summary>
  ''' <param name="c">colore da moltiplicare</param>
  ''' <param name="coef">coefficiente per cui moltiplicare</param>
  ''' <returns>il colore moltiplicato</returns>
  ''' <remarks>il canale green di colore risultante è troncato tra 0 e 255</remarks>
  Public Function MoltiplicaGreen(c As Color, coef As Single) As Color
    Dim cg As Single = c.G * coef
    cg = Math.Max(Math.Min(cg, 255), 0)
    Return Color.FromArgb(c.A, c.R, CInt(cg), c.B)
  End Function

  ''' <summary>
  ''' Moltiplica un colore moltiplicando solo il canale blue.
  ''' </summary>
  ''' <param name="c">colore da moltiplicare</param>
  ''' <param name="coef">coefficiente per cui moltiplicare</param>
  ''' <returns>il colore moltiplicato</returns>
  ''' <remarks>il canale blue di colore risultante è troncato tra 0 e 255</remarks>
  Public Function MoltiplicaBlue(c As Color, coef As Single) As Color
    Dim cb As Single = c.B * coef
    cb = Math.Max(Math.Min(cb, 255), 0)
    Return Color.FromArgb(c.A, c.R, c.G, CInt(cb))
  End Function

  ''' <summary>
  ''' Moltiplica un colore moltiplicando i suoi 4 canali,
  ''' se e soltanto se il coefficiente moltiplicativo
  ''' del canale è un valore compreso tra 0 e 1, estremi
  ''' compresi.
  ''' </summary>
  ''' <param name="c">colore da moltiplicare</param>
  ''' <param name="ca">coefficiente moltiplicativo dell'alpha</param>
  ''' <param name="cr">coefficiente moltiplicativo del red</param>
  ''' <param name="cg">coefficiente moltiplicativo del green</param>
  ''' <param name="cb">coefficiente moltiplicativo del blue</param>
  ''' <returns>il colore moltiplicato</returns>
  ''' <remarks>l'effetto dei canali è indipendente; un coefficiente fuori
  ''' dall'intervallo lascia il canale invariato</remarks>
  Public Function Moltiplica(c As Color, ca As Single, cr As Single, cg As Single, cb As Single) As Color
    Dim a, r, g, b As Integer
    a = c.A : r = c.R : g = c.G : b = c.B
    ' A coefficient in 0..1 can only shrink a channel, so no clamp is needed. Any value outside
    ' that range, such as -1, means leave the channel unchanged.
    If ca >= 0 AndAlso ca <= 1 Then : a = CInt(c.A * ca) : End If
    If cr >= 0 AndAlso cr <= 1 Then : r = CInt(c.R * cr) : End If
    If cg >= 0 AndAlso cg <= 1 Then : g = CInt(c.G * cg) : End If
    If cb >= 0 AndAlso cb <= 1 Then : b = CInt(c.B * cb) : End If
    Return Color.FromArgb(a, r, g, b)
  End Function

  ''' <summary>
  ''' Assegna a un colore un canale trasparenza specificato.
  ''' </summary>
  ''' <param name="c">colore da modificare</param>
  ''' <param name="a">nuovo valore del canale trasparenza</param>
  ''' <returns>il colore risultante</returns>
  Public Function AssegnaAlpha(c As Color, a As Integer) As Color
    ' No range check is done here. A value outside 0..255 makes FromArgb throw ArgumentException,
    ' whereas Assegna keeps the old channel instead.
    Return Color.FromArgb(a, c.R, c.G, c.B)
  End Function

  ''' <summary>
  ''' Assegna a un colore un canale red specificato.
  ''' </summary>
  ''' <param name="c">colore da modificare</param>
  ''' <param name="r">nuovo valore del canale red</param>
  ''' <returns>il colore risultante</returns>
  Public Function AssegnaRed(c As Color, r As Integer) As Color
    Return Color.FromArgb(c.A, r, c.G, c.B)
  End Function

  ''' <summary>
  ''' Assegna a un colore un canale green specificato.
  ''' </summary>
  ''' <param name="c">colore da modificare</param>
  ''' <param name="g">nuovo valore del canale green</param>
  ''' <returns>il colore risultante</returns>
  Public Function AssegnaGreen(c As Color, g As Integer) As Color
    Return Color.FromArgb(c.A, c.R, g, c.B)
  End Function

  ''' <summary>
  ''' Assegna a un colore un canale blue specificato.
  ''' </summary>
  ''' <param name="c">colore da modificare</param>
  ''' <param name="b">nuovo valore del canale blue</param>
  ''' <returns>il colore risultante</returns>
  Public Function AssegnaBlue(c As Color, b As Integer) As Color
    Return Color.FromArgb(c.A, c.R, c.G, b)
  End Function

  ''' <summary>
  ''' Assegna a un colore un valore dato per ognuno uno dei canali
  ''' secondo le regole seguenti: se il canale è assente o non valido
  ''' il valore del nuovo colore è quello vecchio.
  ''' </summary>
  ''' <param name="c">colore da modificare</param>
  ''' <param name="a">nuovo valore del canale alpha</param>
  ''' <param name="r">nuovo valore del canale red</param>
  ''' <param name="g">nuovo valore del canale green</param>
  ''' <param name="b">nuovo valore del canale blue</param>
  ''' <returns>il colore risultante</returns>
  Public Function Assegna(c As Color, a As Integer, r As Integer, g As Integer, b As Integer) As Color
    ' Passing -1 or 256 for a channel keeps its old value, so only some channels need to be
    ' changed.
    If a < 0 OrElse a > 255 Then : a = c.A : End If
    If r < 0 OrElse r > 255 Then : r = c.R : End If
    If g < 0 OrElse g > 255 Then : g = c.G : End If
    If b < 0 OrElse b > 255 Then : b = c.B : End If
    Return Color.FromArgb(a, r, g, b)
  End Function

  ''' <summary>
  ''' Ritorna un'istanza di una nota scala di 5 colori,
  ''' caratterizzata da tutta la gamma di colori il più possibile
  ''' puri. Il primo colore è blu, l'ultimo è rosso.
  ''' </summary>
  ''' <param name="i">l'indice del colore. Se negativo gira.</param>
  ''' <param name="inv">effetto invertente</param>
  Public Function Scala5(i As Integer, Optional inv As Boolean = False) As Color
    ' inv changes only which end of the scale index 0 refers to. The colours themselves are the
    ' same.
    If inv Then Return Scala5Inversa(i) Else Return Scala5Diretta(i)
  End Function

  Private Function Scala5Diretta(i As Integer) As Color
    ' VB Mod keeps the sign of the dividend, so a negative remainder is shifted up by 5 before the
    ' second Mod. Example: -7 Mod 5 is -2, and (5 - 2) Mod 5 gives 3.
    If i < 0 Then i = ((5 + (i Mod 5)) Mod 5) Else i = i Mod 5
    Select Case i
      Case 0
        Return Color.FromArgb(255, 0, 0, 255)
      Case 1
        Return Color.FromArgb(255, 148, 21, 232)
      Case 2
        Return Color.FromArgb(255, 240, 21, 240)
      Case 3
        Return Color.FromArgb(255, 252, 133, 231)
      Case 4
        Return Color.FromArgb(255, 255, 0, 0)
    End Select
    Return Color.Transparent
  End Function

  Private Function Scala5Inversa(i As Integer) As Color
    i = i Mod 5
    ' For non-negative i the order is mirrored: 0 gives entry 4, 4 gives 0, and 6 reduces to 1 and
    ' gives 3.
    If i < 0 Then Return Scala5Diretta(-4 - i) Else Return Scala5Diretta(4 - i)
  End Function

  ''' <summary>
  ''' Permette di mappare un valore qualunque e a usare la scala.
  ''' </summary>
  ''' <param name="vmin">valore minimo gestito dalla scala</param>
  ''' <param name="vmax">valore massimo gestito dalla scala</param>
  ''' <param name="v">valore da mappare all'interno della scala</param>
  ''' <returns>nero se non ci sono input validi</returns>
  Public Function Scala5(vmin As Double, vmax As Double, v As Double, Optional inv As Boolean = False) As Color
    ' Double.Epsilon is the smallest positive Double, so this test is true only when vmax equals
    ' vmin exactly. Bounds that are very close but different still reach the division.
    If Math.Abs(vmax - vmin) < Double.Epsilon Then Return Color.Black
    Dim n As Double = 5.0 * (v - vmin) / (vmax - vmin)
    Dim i As Integer = CInt(Math.Floor(n))
    ' On v = vmax, n is exactly 5 and i Mod 5 would wrap back to the first colour, so i steps back
    ' to 4 to keep the top of the range on the last colour. Example: vmin 0, vmax 10, v 3 gives n
    ' 1.5 and index 1. v 12 gives n 6, which wraps to index 1 again, because values outside the
    ' range wrap. v 20 gives i 10, which also steps back to 9 and then reduces to 4.
    If i <> 0 AndAlso i Mod 5 = 0 Then i -= 1
    Return Scala5(i, inv)
  End Function

  ''' <summary>
  ''' Ritorna un'istanza di una nota scala di 7 colori,
  ''' caratterizzata da tutta la gamma di colori il più possibile
  ''' puri e saturi. Il primo colore è slateblue, l'ultimo mediumorchid.
  ''' </summary>
  ''' <param name="i">l'indice del colore. Se negativo gira.</param>
  ''' <param name="inv">effetto invertente</param>
  Public Function Scala7(i As Integer, Optional inv As Boolean = False) As Color
    If inv Then Return Scala7Inversa(i) Else Return Scala7Diretta(i)
  End Function

  Private Function Scala7Diretta(i As Integer) As Color
    If i < 0 Then i = ((7 + (i Mod 7)) Mod 7) Else i = i Mod 7
    Select Case i
      Case 0
        Return Color.FromArgb(255, 120, 10, 195)
      Case 1
        Return Color.FromArgb(255, 15, 60, 195)
      Case 2
        Return Color.FromArgb(255, 88, 170, 50)
      Case 3
        Return Color.FromArgb(255, 195, 225, 18)
      Case 4
        Return Color.FromArgb(255, 245, 160, 12)
      Case 5
        Return Color.FromArgb(255, 235, 50, 45)
      Case 6
        Return Color.FromArgb(255, 210, 15, 125)
    End Select
    Return Color.Transparent
  End Function

  Private Function Scala7Inversa(i As Integer) As Color
    i = i Mod 7
    ' For non-negative i: 0 gives entry 6, and 6 gives 0.
    If i < 0 Then Return Scala7Diretta(-6 - i) Else Return Scala7Diretta(6 - i)
  End Function

  ''' <summary>
  ''' Permette di mappare un valore qualunque e a usare la scala.
  ''' </summary>
  ''' <param name="vmin">valore minimo gestito dalla scala</param>
  ''' <param name="vmax">valore massimo gestito dalla scala</param>
  ''' <param name="v">valore da mappare all'interno della scala</param>
  ''' <returns>nero se non ci sono input validi</returns>
  Public Function Scala7(vmin As Double, vmax As Double, v As Double, Optional inv As Boolean = False) As Color
    If Math.Abs(vmax - vmin) < Double.Epsilon Then Return Color.Black
    Dim n As Double = 7.0 * (v - vmin) / (vmax - vmin)
    Dim i As Integer = CInt(Math.Floor(n))
    ' This is the same guard as in Scala5, so v = vmax stays on index 6 instead of wrapping to 0.
    If i <> 0 AndAlso i Mod 7 = 0 Then i -= 1
    Return Scala7(i, inv)
  End Function

  ''' <summary>
  ''' Ritorna un'istanza di una nota scala di 8 colori,
  ''' caratterizzata da tutta la gamma di colori il più possibile
  ''' puri e saturi. Il primo colore è un giallo marcato, l'ultimo
  ''' verde lime.
  ''' </summary>
  ''' <param name="i">l'indice del colore. Se negativo gira.</param>
  ''' <param name="inv">effetto invertente</param>
  Public Function Scala8(i As Integer, Optional inv As Boolean = False) As Color
    If inv Then Return Scala8Inversa(i) Else Return Scala8Diretta(i)
  End Function

  Private Function Scala8Diretta(i As Integer) As Color
    If i < 0 Then i = ((8 + (i Mod 8)) Mod 8) Else i = i Mod 8
    Select Case i
      Case 0
        Return Color.FromArgb(255, 255, 180, 10)
      Case 1
        Return Color.FromArgb(255, 255, 115, 0)
      Case 2
        Return Color.FromArgb(255, 235, 50, 45)
      Case 3
        Return Color.FromArgb(255, 128, 0, 64)
      Case 4
        Return Color.FromArgb(255, 0, 64, 128)
      Case 5
        Return Color.FromArgb(255, 0, 128, 255)
      Case 6
        Return Color.FromArgb(255, 0, 217, 217)
      Case 7
        Return Color.FromArgb(255, 113, 255, 113)
    End Select
    Return Color.Transparent
  End Function

  Private Function Scala8Inversa(i As Integer) As Color
    i = i Mod 8
    ' For non-negative i: 0 gives entry 7, and 7 gives 0.
    If i < 0 Then Return Scala8Diretta(-7 - i) Else Return Scala8Diretta(7 - i)
  End Function

  ''' <summary>
  ''' Permette di mappare un valore qualunque e a usare la scala.
  ''' </summary>
  ''' <param name="vmin">valore minimo gestito dalla scala</param>
  ''' <param name="vmax">valore massimo gestito dalla scala</param>
  ''' <param name="v">valore da mappare all'interno della scala</param>
  ''' <returns>nero se non ci sono input validi</returns>
  Public Function Scala8(vmin As Double, vmax As Double, v As Double, Optional inv As Boolean = False) As Color
    If Math.Abs(vmax - vmin) < Double.Epsilon Then Return Color.Black
    Dim n As Double = 8.0 * (v - vmin) / (vmax - vmin)
    Dim i As Integer = CInt(Math.Floor(n))
    ' v = vmax gives n 8, which steps back to index 7.
    If i <> 0 AndAlso i Mod 8 = 0 Then i -= 1
    Return Scala8(i, inv)
  End Function

  ''' <summary>
  ''' Ritorna un'istanza di una nota scala di 10 colori,
  ''' caratterizzata da tutta la gamma di colori il più possibile
  ''' puri e saturi. Il primo colore è puro, l'ultimo è variante del
  ''' rosso.
  ''' </summary>
  ''' <param name="i">l'indice del colore. Se negativo gira.</param>
  ''' <param name="inv">effetto invertente</param>
  Public Function Scala10(i As Integer, Optional inv As Boolean = False) As Color
    If inv Then Return Scala10Inversa(i) Else Return Scala10Diretta(i)
  End Function

  Private Function Scala10Diretta(i As Integer) As Color
    If i < 0 Then i = ((10 + (i Mod 10)) Mod 10) Else i = i Mod 10
    Select Case i
      Case 0
        Return Color.FromArgb(255, 0, 0, 255)
      Case 1
        Return Color.FromArgb(255, 97, 28, 255)
      Case 2
        Return Color.FromArgb(255, 148, 21, 232)
      Case 3
        Return Color.FromArgb(255, 190, 53, 236)
      Case 4
        Return Color.FromArgb(255, 240, 21, 240)
      Case 5
        Return Color.FromArgb(255, 252, 133, 231)
      Case 6
        Return Color.FromArgb(255, 255, 192, 203)
      Case 7
        Return Color.FromArgb(255, 255, 151, 169)
      Case 8
        Return Color.FromArgb(255, 255, 83, 113)
      Case 9
        Return Color.FromArgb(255, 255, 0, 0)
    End Select
    Return Color.Transparent
  End Function

  Private Function Scala10Inversa(i As Integer) As Color
    i = i Mod 10
    ' For non-negative i: 0 gives entry 9, and 9 gives 0.
    If i < 0 Then Return Scala10Diretta(-9 - i) Else Return Scala10Diretta(9 - i)
  End Function

  ''' <summary>
  ''' Permette di mappare un valore qualunque e a usare la scala.
  ''' </summary>
  ''' <param name="vmin">valore minimo gestito dalla scala</param>
  ''' <param name="vmax">valore massimo gestito dalla scala</param>
  ''' <param name="v">valore da mappare all'interno della scala</param>
  ''' <returns>nero se non ci sono input validi</returns>
  Public Function Scala10(vmin As Double, vmax As Double, v As Double, Optional inv As Boolean = False) As Color
    If Math.Abs(vmax - vmin) < Double.Epsilon Then Return Color.Black
    Dim n As Double = 10.0 * (v - vmin) / (vmax - vmin)
    Dim i As Integer = CInt(Math.Floor(n))
    ' v = vmax gives n 10, which steps back to index 9.
    If i <> 0 AndAlso i Mod 10 = 0 Then i -= 1
    Return Scala10(i, inv)
  End Function

  ''' <summary>
  ''' Ritorna un'istanza di una nota scala di 15 colori,
  ''' caratterizzata da tutta la gamma di colori il più possibile
  ''' puri e saturi. Il primo colore è puro, l'ultimo è variante del
  ''' giallo.
  ''' </summary>
  ''' <param name="i">l'indice del colore. Se negativo gira.</param>
  ''' <param name="inv">effetto invertente</param>
  Public Function Scala15(i As Integer, Optional inv As Boolean = False) As Color
    If inv Then Return Scala15Inversa(i) Else Return Scala15Diretta(i)
  End Function

  Private Function Scala15Diretta(i As Integer) As Color
    If i < 0 Then i = ((15 + (i Mod 15)) Mod 15) Else i = i Mod 15
    Select Case i
      Case 0
        Return Color.FromArgb(255, 0, 0, 255)
      Case 1
        Return Color.FromArgb(255, 97, 28, 255)
      Case 2
        Return Color.FromArgb(255, 148, 21, 232)
      Case 3
        Return Color.FromArgb(255, 190, 53, 236)
      Case 4
        Return Color.FromArgb(255, 240, 21, 240)
      Case 5
        Return Color.FromArgb(255, 252, 133, 231)
      Case 6
        Return Color.FromArgb(255, 255, 192, 203)
      Case 7
        Return Color.FromArgb(255, 255, 151, 169)
      Case 8
        Return Color.FromArgb(255, 255, 83, 113)
      Case 9
        Return Color.FromArgb(255, 255, 0, 0)
      Case 10
        Return Color.FromArgb(255, 255, 77, 32)
      Case 11
        Return Color.FromArgb(255, 255, 130, 32)
      Case 12
        Return Color.FromArgb(255, 255, 187, 32)
      Case 13
        Return Color.FromArgb(255, 255, 255, 30)
      Case 14
        Return Color.FromArgb(255, 255, 255, 0)
    End Select
    Return Color.Transparent
  End Function

  Private Function Scala15Inversa(i As Integer) As Color
    i = i Mod 15
    ' For non-negative i: 0 gives entry 14, and 14 gives 0.
    If i < 0 Then Return Scala15Diretta(-14 - i) Else Return Scala15Diretta(14 - i)
  End Function

  ''' <summary>
  ''' Permette di mappare un valore qualunque e a usare la scala.
  ''' </summary>
  ''' <param name="vmin">valore minimo gestito dalla scala</param>
  ''' <param name="vmax">valore massimo gestito dalla scala</param>
  ''' <param name="v">valore da mappare all'interno della scala</param>
  ''' <returns>nero se non ci sono input validi</returns>
  Public Function Scala15(vmin As Double, vmax As Double, v As Double, Optional inv As Boolean = False) As Color
    If Math.Abs(vmax - vmin) < Double.Epsilon Then Return Color.Black
    Dim n As Double = 15.0 * (v - vmin) / (vmax - vmin)
    Dim i As Integer = CInt(Math.Floor(n))
    ' v = vmax gives n 15, which steps back to index 14.
    If i <> 0 AndAlso i Mod 15 = 0 Then i -= 1
    Return Scala15(i, inv)
  End Function

  ''' <summary>
  ''' Ritorna un'istanza di una nota scala di 15 colori,
  ''' come in natura, caratterizzata da tutta la gamma di colori
  ''' saturi del rosso-verde-blu. Il primo colore è blu, l'ultimo è rosso.
  ''' </summary>
  ''' <param name="i">l'indice del colore. Se negativo gira.</param>
  ''' <param name="scura">se vero la variante scura / chiara</param>
  ''' <param name="inv">effetto invertente</param>
  Public Function Arcobaleno15(i As Integer, scura As Boolean, Optional inv As Boolean = False) As Color
    If inv Then Return Arcobaleno15Inversa(i, scura) Else Return Arcobaleno15Diretta(i, scura)
  End Function

  Private Function Arcobaleno15Diretta(i As Integer, scura As Boolean) As Color
    If i < 0 Then i = ((15 + (i Mod 15)) Mod 15) Else i = i Mod 15
    If scura Then
      Select Case i
        Case 0
          Return Color.FromArgb(255, 140, 7, 184)
        Case 1
          Return Color.FromArgb(255, 88, 14, 210)
        Case 2
          Return Color.FromArgb(255, 37, 20, 235)
        Case 3
          Return Color.FromArgb(255, 12, 47, 216)
        Case 4
          Return Color.FromArgb(255, 20, 103, 130)
        Case 5
          Return Color.FromArgb(255, 53, 155, 63)
        Case 6
          Return Color.FromArgb(255, 144, 200, 35)
        Case 7
          Return Color.FromArgb(255, 230, 243, 7)
        Case 8
          Return Color.FromArgb(255, 250, 208, 6)
        Case 9
          Return Color.FromArgb(255, 245, 150, 13)
        Case 10
          Return Color.FromArgb(255, 240, 90, 20)
        Case 11
          Return Color.FromArgb(255, 236, 52, 43)
        Case 12
          Return Color.FromArgb(255, 234, 36, 78)
        Case 13
          Return Color.FromArgb(255, 220, 20, 115)
        Case 14
          Return Color.FromArgb(255, 185, 8, 152)
      End Select
    Else
      Select Case i
        Case 0
          Return Color.FromArgb(255, 133, 163, 255)
        Case 1
          Return Color.FromArgb(255, 126, 171, 241)
        Case 2
          Return Color.FromArgb(255, 119, 181, 255)
        Case 3
          Return Color.FromArgb(255, 104, 191, 255)
        Case 4
          Return Color.FromArgb(255, 133, 213, 170)
        Case 5
          Return Color.FromArgb(255, 161, 222, 155)
        Case 6
          Return Color.FromArgb(255, 187, 232, 140)
        Case 7
          Return Color.FromArgb(255, 220, 243, 122)
        Case 8
          Return Color.FromArgb(255, 255, 255, 102)
        Case 9
          Return Color.FromArgb(255, 255, 231, 110)
        Case 10
          Return Color.FromArgb(255, 255, 200, 120)
        Case 11
          Return Color.FromArgb(255, 255, 188, 124)
        Case 12
          Return Color.FromArgb(255, 255, 162, 135)
        Case 13
          Return Color.FromArgb(255, 255, 145, 169)
        Case 14
          Return Color.FromArgb(255, 255, 133, 193)
      End Select
    End If
    Return Color.Transparent
  End Function

  Private Function Arcobaleno15Inversa(i As Integer, scura As Boolean) As Color
    i = i Mod 15
    ' For non-negative i: 0 gives entry 14 of the chosen variant, and 14 gives 0.
    If i < 0 Then Return Arcobaleno15Diretta(-14 - i, scura) Else Return Arcobaleno15Diretta(14 - i, scura)
  End Function

  ''' <summary>
  ''' Permette di mappare un valore qualunque e a usare la scala.
  ''' La variante chiara è usata.
  ''' </summary>
  ''' <param name="vmin">valore minimo gestito dalla scala</param>
  ''' <param name="vmax">valore massimo gestito dalla scala</param>
  ''' <param name="v">valore da mappare all'interno della scala</param>
  ''' <returns>nero se non ci sono input validi</returns>
  Public Function Arcobaleno15(vmin As Double, vmax As Double, v As Double, Optional inv As Boolean = False) As Color
    If Math.Abs(vmax - vmin) < Double.Epsilon Then Return Color.Black
    Dim n As Double = 15.0 * (v - vmin) / (vmax - vmin)
    Dim i As Integer = CInt(Math.Floor(n))
    If i <> 0 AndAlso i Mod 15 = 0 Then i -= 1
    ' The value overload always uses the light variant, with scura False.
    Return Arcobaleno15(i, False, inv)
  End Function

  ''' <summary>
  ''' Ritorna un'istanza di una nota scala di 10 colori,
  ''' caratterizzata da accoppiamenti di due colori diversi
  ''' ma compatibili.
  ''' </summary>
  ''' <param name="i">l'indice del colore. Se negativo gira.</param>
  ''' <param name="chiaro">se vero la variante chiara / scura</param>
  Public Function Accoppiamenti10(i As Integer, chiaro As Boolean) As Color
    ' Unlike the other scales, this one has no inverted form. Negative indices wrap the same way.
    If i < 0 Then i = ((10 + (i Mod 10)) Mod 10) Else i = i Mod 10
    If chiaro Then
      Select Case i
        Case 0
          Return Color.FromArgb(255, 190, 53, 236)
        Case 1
          Return Color.FromArgb(255, 252, 133, 231)
        Case 2
          Return Color.FromArgb(255, 255, 187, 32)
        Case 3
          Return Color.FromArgb(255, 255, 255, 0)
        Case 4
          Return Color.FromArgb(255, 182, 253, 147)
        Case 5
          Return Color.FromArgb(255, 0, 191, 96)
        Case 6
          Return Color.FromArgb(255, 3, 165, 252)
        Case 7
          Return Color.FromArgb(255, 184, 230, 254)
        Case 8
          Return Color.FromArgb(255, 200, 200, 200)
        Case 9
          Return Color.FromArgb(255, 255, 151, 169)
      End Select
    Else
      Select Case i
        Case 0
          Return Color.FromArgb(255, 148, 21, 232)
        Case 1
          Return Color.FromArgb(255, 240, 21, 240)
        Case 2
          Return Color.FromArgb(255, 255, 130, 32)
        Case 3
          Return Color.FromArgb(255, 255, 255, 30)
        Case 4
          Return Color.FromArgb(255, 115, 227, 108)
        Case 5
          Return Color.FromArgb(255, 0, 128, 64)
        Case 6
          Return Color.FromArgb(255, 0, 0, 255)
        Case 7
          Return Color.FromArgb(255, 83, 193, 253)
        Case 8
          Return Color.FromArgb(255, 150, 150, 150)
        Case 9
          Return Color.FromArgb(255, 255, 83, 113)
      End Select
    End If
    Return Color.Transparent
  End Function

  ''' <summary>
  ''' Ritorna un'istanza di una scala di 5 colori,
  ''' caratterizzata da colori con una saturazione media
  ''' valida per diagrammi e dati abbastanza pesanti.
  ''' </summary>
  ''' <param name="i">l'indice del colore</param>
  Public Function Serie5(i As Integer, Optional inv As Boolean = False) As Color
    If inv Then Return Serie5Inversa(i) Else Return Serie5Diretta(i)
  End Function

  Private Function Serie5Diretta(i As Integer) As Color
    If i < 0 Then i = ((5 + (i Mod 5)) Mod 5) Else i = i Mod 5
    Select Case i
      Case 0
        Return Color.FromArgb(255, 190, 75, 72)
      Case 1
        Return Color.FromArgb(255, 85, 142, 213)
      Case 2
        Return Color.FromArgb(255, 156, 188, 91)
      Case 3
        Return Color.FromArgb(255, 125, 96, 160)
      Case 4
        Return Color.FromArgb(255, 255, 153, 0)
    End Select
    Return Color.Transparent
  End Function

  Private Function Serie5Inversa(i As Integer) As Color
    i = i Mod 5
    ' For non-negative i: 0 gives entry 4, and 4 gives 0.
    If i < 0 Then Return Serie5Diretta(-4 - i) Else Return Serie5Diretta(4 - i)
  End Function

  ''' <summary>
  ''' Preleva le componenti separate di un colore RGB
  ''' e le traduce nello spazio di colori HSL.
  ''' </summary>
  Public Sub RgbInHsl(r As Integer, g As Integer, b As Integer, _
    ByRef h As Single, ByRef s As Single, ByRef l As Single)

    Dim min, max As Single
    Dim red, green, blue As Single
    red = r / 255.0F
    green = g / 255.0F
    blue = b / 255.0F
    max = Math.Max(red, Math.Max(green, blue))
    min = Math.Min(red, Math.Min(green, blue))
    'find hue
    If max = min Then
      h = 0.0F
    ElseIf max = red AndAlso green >= blue Then
      h = 60 * (green - blue) / (max - min)
    ElseIf max = red AndAlso green < blue Then
      ' When blue exceeds green the raw hue is negative, and adding 360 keeps h within 0..360.
      ' Example: (255, 0, 128) gives about 329.9.
      h = 60 * (green - blue) / (max - min) + 360
    ElseIf max = green Then
      h = 60 * (blue - red) / (max - min) + 120
    ElseIf max = blue Then
      h = 60 * (red - green) / (max - min) + 240
    End If
    'find luminosity
    l = (max + min) / 2.0F
    'find saturation
    If l = 0.0F OrElse max = min Then
      s = 0.0F
    ElseIf 0.0F < l AndAlso l <= 0.5F Then
      s = (max - min) / (max + min)
    ElseIf l > 0.5F Then
      ' Above half luminosity, the divisor is the distance from white, which keeps s within 0..1.
      s = (max - min) / (2.0F - (max + min))
    End If
  End Sub

  ''' <summary>
  ''' Converte un colore HSL in RGB e lo restituisce.
  ''' </summary>
  Public Function HslInRgb(h As Single, s As Single, l As Single) As Color
    Dim r, g, b As Integer
    HslInRgb(h, s, l, r, g, b)
    ' FromArgb with three arguments always sets alpha to 255. s or l outside 0..1 can give
    ' channels outside 0..255, and FromArgb then throws.
    Return Color.FromArgb(r, g, b)
  End Function

  ''' <summary>
  ''' Converte un colore espresso in HSL in rosso/verde/blu.
  ''' </summary>
  Public Sub HslInRgb(h As Single, s As Single, l As Single, _
    ByRef r As Integer, ByRef g As Integer, ByRef b As Integer)

    ' Zero saturation is a grey, so h is ignored.
    If s = 0 Then
      r = CInt(255 * l) : g = CInt(255 * l) : b = CInt(255 * l)
    Else
      Dim hue, t1, t2 As Single
      t1 = 0
      If l < 0.5F Then
        ' t1 is the upper level of the channel curve, and t2 = 2l - t1 is the lower. Example: l
        ' 0.5 and s 1 give t1 1 and t2 0.
        t1 = l * (1.0F + s)
      Else
        t1 = l + s - l * s
      End If
      t2 = 2 * l - t1
      hue = h / 360.0F
      Dim c As Single() = {0, 0, 0} : Dim j As Integer
      ' Red, green and blue sample the hue shifted by +1/3, 0 and -1/3 of a turn.
      c(0) = hue + 0.33333334F : c(1) = hue : c(2) = hue - 0.33333334F
      For j = 0 To 2
        ' Each sample is wrapped by at most one turn, so h is expected within 0..360 degrees.
        If c(j) < 0 Then : c(j) += 1.0F : End If
        If c(j) > 1 Then : c(j) -= 1.0F : End If
        ' The curve rises over the first sixth, holds at t1 up to one half, falls until two
        ' thirds, then holds at t2. Example: h 0, s 1, l 0.5. The red sample 1/3 gives 1, so r is
        ' 255. The green sample 0 and the blue sample 2/3 both give 0.
        If 6 * c(j) < 1 Then
          c(j) = t2 + (t1 - t2) * 6 * c(j)
        ElseIf 2 * c(j) < 1 Then
          c(j) = t1
        ElseIf (3 * c(j)) < 2 Then
          c(j) = t2 + (t1 - t2) * (0.66666667F - c(j)) * 6
        Else
          c(j) = t2
        End If
      Next
      r = CInt(255.0F * c(0))
      g = CInt(255.0F * c(1))
      b = CInt(255.0F * c(2))
    End If
  End Sub

End Module
