' Builds and edits the polygon outlines of cross sections, held as per-section, per-contour vertex
' arrays (se2_nver, se2_zver, se2_yver, se2_rver), and describes the cast-in-place part through
' the co2_ fields. A default outline is written for a chosen shape. Translations then act on one
' vertex, one contour or the whole section, and a flat vertex index spanning all contours can be
' mapped back to a contour and a local vertex. The qs getter and setter pairs read and edit named
' dimensions by fixed vertex indices, so they hold only while a contour keeps the vertex order
' written by se3_imposta_contorno_predefinito. The co3_ methods give labels, area, height and
' width by level for a rectangle or T part, evaluate a linear function of z and y per entry, and
' decide whether the part counts in a given step.
Option Strict Off
Option Explicit On

Imports MideVan


Partial Friend Class DBTravPrec

    '*************************************************
    '****** Database Tipo Travatura in Precompre *****
    '****** SEZIONI DI CALCESTRUZZO GETTATO A PIE'
    '****** DI SOLETTA
    '*************************************************

    '******* Database sezione di calcestruzzo gettato in opera *************
    '*******************************************************

    Friend Sub se3_imposta_contorno_predefinito(ByVal psez As Integer, ByVal pcon As Integer, ByVal tcon As FormaContorno, ByVal tm As TipoMaterialeContorno)
        ' Records the shape and material for one contour, then overwrites its vertex count and its
        ' z, y and r arrays with a default outline for that shape. Vertices run clockwise from the
        ' top-left corner, with y rising upward, and the qs getters and setters below read
        ' dimensions by these fixed indices. A shape not listed in the Select leaves the vertex
        ' arrays as they were.
        se2_tcon(psez, pcon) = tcon
        se2_pmat(psez, pcon) = tm
        Select Case tcon
            Case FormaContorno.Rettangolare
                ' Rectangle 40 wide (z from -20 to 20) and 60 tall (y from 0 to 60); every r value
                ' is set to zero here and in every other shape.
                se2_nver(psez, pcon) = 4
                se2_zver(psez, pcon, 0) = -20.0#
                se2_zver(psez, pcon, 1) = 20.0#
                se2_zver(psez, pcon, 2) = 20.0#
                se2_zver(psez, pcon, 3) = -20.0#
                se2_yver(psez, pcon, 0) = 60
                se2_yver(psez, pcon, 1) = 60
                se2_yver(psez, pcon, 2) = 0
                se2_yver(psez, pcon, 3) = 0
                se2_rver(psez, pcon, 0) = 0
                se2_rver(psez, pcon, 1) = 0
                se2_rver(psez, pcon, 2) = 0
                se2_rver(psez, pcon, 3) = 0
            Case FormaContorno.T_Simmetrica
                ' T outline: an 80 wide flange with its top at 100 and its outer lower edge at 75,
                ' sloping haunches down to the 20 wide web at y 60, and the web base at 0.
                se2_nver(psez, pcon) = 8
                se2_zver(psez, pcon, 0) = -40
                se2_zver(psez, pcon, 1) = 40
                se2_zver(psez, pcon, 2) = 40
                se2_zver(psez, pcon, 3) = 10
                se2_zver(psez, pcon, 4) = 10
                se2_zver(psez, pcon, 5) = -10
                se2_zver(psez, pcon, 6) = -10
                se2_zver(psez, pcon, 7) = -40
                se2_yver(psez, pcon, 0) = 100
                se2_yver(psez, pcon, 1) = 100
                se2_yver(psez, pcon, 2) = 75
                se2_yver(psez, pcon, 3) = 60
                se2_yver(psez, pcon, 4) = 0
                se2_yver(psez, pcon, 5) = 0
                se2_yver(psez, pcon, 6) = 60
                se2_yver(psez, pcon, 7) = 75
                se2_rver(psez, pcon, 0) = 0
                se2_rver(psez, pcon, 1) = 0
                se2_rver(psez, pcon, 2) = 0
                se2_rver(psez, pcon, 3) = 0
                se2_rver(psez, pcon, 4) = 0
                se2_rver(psez, pcon, 5) = 0
                se2_rver(psez, pcon, 6) = 0
                se2_rver(psez, pcon, 7) = 0
            Case FormaContorno.T_Rovescia_Simmetrica
                ' Inverted T: a 30 wide web at the top (y 100), haunches from y 40 at the web to y
                ' 25 at the flange edge, and an 80 wide bottom flange down to 0.
                se2_nver(psez, pcon) = 8
                se2_zver(psez, pcon, 0) = -15.0#
                se2_zver(psez, pcon, 1) = 15.0#
                se2_zver(psez, pcon, 2) = 15.0#
                se2_zver(psez, pcon, 3) = 40.0#
                se2_zver(psez, pcon, 4) = 40.0#
                se2_zver(psez, pcon, 5) = -40.0#
                se2_zver(psez, pcon, 6) = -40.0#
                se2_zver(psez, pcon, 7) = -15.0#
                se2_yver(psez, pcon, 0) = 100.0#
                se2_yver(psez, pcon, 1) = 100.0#
                se2_yver(psez, pcon, 2) = 40.0#
                se2_yver(psez, pcon, 3) = 25.0#
                se2_yver(psez, pcon, 4) = 0.0#
                se2_yver(psez, pcon, 5) = 0.0#
                se2_yver(psez, pcon, 6) = 25.0#
                se2_yver(psez, pcon, 7) = 40.0#
                se2_rver(psez, pcon, 0) = 0.0#
                se2_rver(psez, pcon, 1) = 0.0#
                se2_rver(psez, pcon, 2) = 0.0#
                se2_rver(psez, pcon, 3) = 0.0#
                se2_rver(psez, pcon, 4) = 0.0#
                se2_rver(psez, pcon, 5) = 0.0#
                se2_rver(psez, pcon, 6) = 0.0#
                se2_rver(psez, pcon, 7) = 0.0#
            Case FormaContorno.I_Simmetrica
                se2_nver(psez, pcon) = 12
                se2_zver(psez, pcon, 0) = -40
                se2_zver(psez, pcon, 1) = 40
                se2_zver(psez, pcon, 2) = 40
                se2_zver(psez, pcon, 3) = 15
                se2_zver(psez, pcon, 4) = 15
                se2_zver(psez, pcon, 5) = 40
                se2_zver(psez, pcon, 6) = 40
                se2_zver(psez, pcon, 7) = -40
                se2_zver(psez, pcon, 8) = -40
                se2_zver(psez, pcon, 9) = -15
                se2_zver(psez, pcon, 10) = -15
                se2_zver(psez, pcon, 11) = -40
                se2_yver(psez, pcon, 0) = 100
                se2_yver(psez, pcon, 1) = 100
                se2_yver(psez, pcon, 2) = 75
                se2_yver(psez, pcon, 3) = 65
                se2_yver(psez, pcon, 4) = 35
                se2_yver(psez, pcon, 5) = 25
                se2_yver(psez, pcon, 6) = 0
                se2_yver(psez, pcon, 7) = 0
                se2_yver(psez, pcon, 8) = 25
                se2_yver(psez, pcon, 9) = 35
                se2_yver(psez, pcon, 10) = 65
                se2_yver(psez, pcon, 11) = 75
                se2_rver(psez, pcon, 0) = 0
                se2_rver(psez, pcon, 1) = 0
                se2_rver(psez, pcon, 2) = 0
                se2_rver(psez, pcon, 3) = 0
                se2_rver(psez, pcon, 4) = 0
                se2_rver(psez, pcon, 5) = 0
                se2_rver(psez, pcon, 6) = 0
                se2_rver(psez, pcon, 7) = 0
                se2_rver(psez, pcon, 8) = 0
                se2_rver(psez, pcon, 9) = 0
                se2_rver(psez, pcon, 10) = 0
                se2_rver(psez, pcon, 11) = 0
            Case FormaContorno.T_Doppia_Simmetrica
                ' Double T: a 200 wide top slab from y 50 to 60 over two stems; the right stem
                ' spans z 30 to 50 at y 50, 31.5 to 48.5 at y 47 and 33 to 47 at the base,
                ' mirrored on the left.
                se2_nver(psez, pcon) = 16
                se2_zver(psez, pcon, 0) = -100
                se2_zver(psez, pcon, 1) = 100
                se2_zver(psez, pcon, 2) = 100
                se2_zver(psez, pcon, 3) = 50
                se2_zver(psez, pcon, 4) = 48.5
                se2_zver(psez, pcon, 5) = 47
                se2_zver(psez, pcon, 6) = 33
                se2_zver(psez, pcon, 7) = 31.5
                se2_zver(psez, pcon, 8) = 30
                se2_zver(psez, pcon, 9) = -30
                se2_zver(psez, pcon, 10) = -31.5
                se2_zver(psez, pcon, 11) = -33
                se2_zver(psez, pcon, 12) = -47
                se2_zver(psez, pcon, 13) = -48.5
                se2_zver(psez, pcon, 14) = -50
                se2_zver(psez, pcon, 15) = -100
                se2_yver(psez, pcon, 0) = 60
                se2_yver(psez, pcon, 1) = 60
                se2_yver(psez, pcon, 2) = 50
                se2_yver(psez, pcon, 3) = 50
                se2_yver(psez, pcon, 4) = 47
                se2_yver(psez, pcon, 5) = 0
                se2_yver(psez, pcon, 6) = 0
                se2_yver(psez, pcon, 7) = 47
                se2_yver(psez, pcon, 8) = 50
                se2_yver(psez, pcon, 9) = 50
                se2_yver(psez, pcon, 10) = 47
                se2_yver(psez, pcon, 11) = 0
                se2_yver(psez, pcon, 12) = 0
                se2_yver(psez, pcon, 13) = 47
                se2_yver(psez, pcon, 14) = 50
                se2_yver(psez, pcon, 15) = 50
                se2_rver(psez, pcon, 0) = 0
                se2_rver(psez, pcon, 1) = 0
                se2_rver(psez, pcon, 2) = 0
                se2_rver(psez, pcon, 3) = 0
                se2_rver(psez, pcon, 4) = 0
                se2_rver(psez, pcon, 5) = 0
                se2_rver(psez, pcon, 6) = 0
                se2_rver(psez, pcon, 7) = 0
                se2_rver(psez, pcon, 8) = 0
                se2_rver(psez, pcon, 9) = 0
                se2_rver(psez, pcon, 10) = 0
                se2_rver(psez, pcon, 11) = 0
                se2_rver(psez, pcon, 12) = 0
                se2_rver(psez, pcon, 13) = 0
                se2_rver(psez, pcon, 14) = 0
                se2_rver(psez, pcon, 15) = 0
            Case FormaContorno.L
                ' L with the step on the right: a 35 wide upper part (z -25 to 10) above y 22 and
                ' a 50 wide lower part below it.
                se2_nver(psez, pcon) = 6
                se2_zver(psez, pcon, 0) = -25
                se2_zver(psez, pcon, 1) = 10
                se2_zver(psez, pcon, 2) = 10
                se2_zver(psez, pcon, 3) = 25
                se2_zver(psez, pcon, 4) = 25
                se2_zver(psez, pcon, 5) = -25
                se2_yver(psez, pcon, 0) = 50
                se2_yver(psez, pcon, 1) = 50
                se2_yver(psez, pcon, 2) = 22
                se2_yver(psez, pcon, 3) = 22
                se2_yver(psez, pcon, 4) = 0
                se2_yver(psez, pcon, 5) = 0
                se2_rver(psez, pcon, 0) = 0
                se2_rver(psez, pcon, 1) = 0
                se2_rver(psez, pcon, 2) = 0
                se2_rver(psez, pcon, 3) = 0
                se2_rver(psez, pcon, 4) = 0
                se2_rver(psez, pcon, 5) = 0
            Case FormaContorno.L_Rovescia
                ' Mirror of the previous layout: a 50 wide upper part down to y 28, then a 35 wide
                ' lower part from z -25 to 10.
                se2_nver(psez, pcon) = 6
                se2_zver(psez, pcon, 0) = -25
                se2_zver(psez, pcon, 1) = 25
                se2_zver(psez, pcon, 2) = 25
                se2_zver(psez, pcon, 3) = 10
                se2_zver(psez, pcon, 4) = 10
                se2_zver(psez, pcon, 5) = -25
                se2_yver(psez, pcon, 0) = 50
                se2_yver(psez, pcon, 1) = 50
                se2_yver(psez, pcon, 2) = 28
                se2_yver(psez, pcon, 3) = 28
                se2_yver(psez, pcon, 4) = 0
                se2_yver(psez, pcon, 5) = 0
                se2_rver(psez, pcon, 0) = 0
                se2_rver(psez, pcon, 1) = 0
                se2_rver(psez, pcon, 2) = 0
                se2_rver(psez, pcon, 3) = 0
                se2_rver(psez, pcon, 4) = 0
                se2_rver(psez, pcon, 5) = 0
            Case FormaContorno.Poligonale
                ' The polygonal default starts as a plain 50 by 50 square.
                se2_nver(psez, pcon) = 4
                se2_zver(psez, pcon, 0) = -25.0#
                se2_zver(psez, pcon, 1) = 25.0#
                se2_zver(psez, pcon, 2) = 25.0#
                se2_zver(psez, pcon, 3) = -25.0#
                se2_yver(psez, pcon, 0) = 50.0#
                se2_yver(psez, pcon, 1) = 50.0#
                se2_yver(psez, pcon, 2) = 0.0#
                se2_yver(psez, pcon, 3) = 0.0#
                se2_rver(psez, pcon, 0) = 0.0#
                se2_rver(psez, pcon, 1) = 0.0#
                se2_rver(psez, pcon, 2) = 0.0#
                se2_rver(psez, pcon, 3) = 0.0#
        End Select
    End Sub

    ''' <summary>
    ''' Moves one vertex by (dz, dy); pver is used directly, with no wrapping, so it must lie within
    ''' the contour's vertex range.
    ''' </summary>
    Friend Sub se3_trasla_vertice(ByVal psez As Integer, ByVal pcon As Integer, ByVal pver As Integer, ByVal dz As Double, ByVal dy As Double)
        se2_zver(psez, pcon, pver) = se2_zver(psez, pcon, pver) + dz
        se2_yver(psez, pcon, pver) = se2_yver(psez, pcon, pver) + dy
    End Sub

    ''' <summary>
    ''' Shifts every vertex of one contour by the same offset, so its shape is unchanged; the count
    ''' comes from se2_nver, so a contour with zero vertices is left as is.
    ''' </summary>
    Friend Sub se3_trasla_contorno(ByVal psez As Integer, ByVal pcon As Integer, ByVal dz As Double, ByVal dy As Double)
        Dim ic As Integer
        For ic = 0 To se2_nver(psez, pcon) - 1
            se3_trasla_vertice(psez, pcon, ic, dz, dy)
        Next
    End Sub

    ''' <summary>
    ''' Rigid translation of the whole section: each contour from 0 to se2_ncon - 1 gets the same
    ''' offset, so the contours keep their relative positions.
    ''' </summary>
    Friend Sub se3_trasla_sezione(ByVal psez As Integer, ByVal dz As Double, ByVal dy As Double)
        Dim ic As Integer
        For ic = 0 To se2_ncon(psez) - 1
            se3_trasla_contorno(psez, ic, dz, dy)
        Next
    End Sub

    ''' <summary>
    ''' Total vertex count over all contours of a section, which is the length of the flat index
    ''' space used by se3_contorno_da_vertice_.
    ''' </summary>
    Friend Function se3_numero_vertici_totali_(ByVal psez As Integer) As Integer
        Dim nv As Integer = 0
        Dim c As Integer
        For c = 0 To se2_ncon(psez) - 1
            nv = nv + se2_nver(psez, c)
        Next
        Return nv
    End Function

    ''' <summary>
    ''' Maps a flat vertex index i, spanning all contours, to a contour and a local vertex by
    ''' walking the contours in order, with tv counting the vertices before contour c. With contours
    ''' of 4 and 8 vertices, i = 6 skips the first contour (tv becomes 4) and lands in contour 1 as
    ''' vertex 2.
    ''' </summary>
    Friend Function se3_contorno_da_vertice_(ByVal psez As Integer, ByVal i As Integer, ByRef icon As Integer, ByRef iver As Integer) As Boolean
        ' Both outputs stay -1 when the method returns False, which happens for a negative i or an
        ' i at or beyond the total vertex count.
        icon = -1
        iver = -1
        Dim tv As Integer = 0
        Dim c As Integer
        For c = 0 To se2_ncon(psez) - 1
            If i >= tv AndAlso i < tv + se2_nver(psez, c) Then
                icon = c
                iver = i - tv
                Return True
            End If
            tv = tv + se2_nver(psez, c)
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns vertex pver of a contour as a 2D point (z, y). The index wraps with Mod, so pver
    ''' equal to the vertex count gives vertex 0, which lets callers reach the closing edge from the
    ''' last vertex back to the first. A contour with zero vertices makes the Integer Mod throw
    ''' DivideByZeroException.
    ''' </summary>
    Friend Function se3_punto2_da_vertice_(ByVal psez As Integer, ByVal pcon As Integer, ByVal pver As Integer) As G2dPunto
        Dim iver As Integer
        iver = pver Mod se2_nver(psez, pcon)
        Dim ogg As New G2dPunto(se2_zver(psez, pcon, iver), se2_yver(psez, pcon, iver))
        Return ogg
    End Function

    ''' <summary>
    ''' Same as the 2D version, but builds a 3D point whose first coordinate is the given xsez,
    ''' followed by the z and y of the wrapped vertex.
    ''' </summary>
    Friend Function se3_punto3_da_vertice_(ByVal psez As Integer, ByVal pcon As Integer, ByVal pver As Integer, ByVal xsez As Double) As G3dPunto
        Dim iver As Integer
        iver = pver Mod se2_nver(psez, pcon)
        Dim ogg As New G3dPunto(xsez, se2_zver(psez, pcon, iver), se2_yver(psez, pcon, iver))
        Return ogg
    End Function

    ''' <summary>
    ''' Returns the smallest of three widths: the section width at ycinf and at ycsup from
    ''' se3_larghezza_y_, and a shape-dependent width read from contour 0 through the qs getters, or
    ''' se2_bw for polygonal sections. For example, widths of 80 and 30 at the two levels with a T
    ''' web of 20 give 20.
    ''' </summary>
    Friend Function se3_taglio_bw_(ByVal psez As Integer, ByVal ycinf As Double, ByVal ycsup As Double, ByVal gcom As Boolean) As Double
        Dim se_bw As Double
        Dim bix As Double = se3_larghezza_y_(psez, ycinf, gcom)
        Dim bsx As Double = se3_larghezza_y_(psez, ycsup, gcom)
        Dim bw As Double = 0.0#
        ' A section type not listed leaves bw at 0, so the result is then at most 0.
        Select Case se2_tipo(psez)
            Case FormaSezione.Rettangolare
                bw = se3_qs_rett_b_(psez, 0)
            Case FormaSezione.T_Simmetrica
                bw = se3_qs_tsi_d_(psez, 0)
            Case FormaSezione.T_Rovescia_Simmetrica
                bw = se3_qs_trosi_d_(psez, 0)
            Case FormaSezione.I_Simmetrica
                bw = se3_qs_isi_h_(psez, 0)
            Case FormaSezione.T_Doppia_Simmetrica
                ' For this shape the two dimensions read from contour 0 are added together before
                ' the comparison.
                bw = se3_qs_tdosi_d_(psez, 0) + se3_qs_tdosi_f_(psez, 0)
            Case FormaSezione.L
                bw = se3_qs_l_d_(psez, 0)
            Case FormaSezione.L_Rovescia
                bw = se3_qs_lro_d_(psez, 0)
            Case FormaSezione.Poligonale
                bw = se2_bw(psez)
        End Select
        se_bw = Math.Min(bix, bsx)
        se_bw = Math.Min(se_bw, bw)
        Return se_bw
    End Function

    '*************************************************   
    '****** Database Travatuta Composita ***************   
    '******** SEZIONE DI CALCESTRUZZO GETTATO A PIE' DI SOLETTA ***********
    '****************************************************************
    Friend Function co3_testo_esteso_tipo_(ByVal tc As TipoCAInOpera) As String
        ' Long label for each TipoCAInOpera value; any other value gives an empty string.
        Const NESS = "Nessuno"
        Const REGO = "Rettangolare"
        Const DUET = "a T"
        Select Case tc
            Case TipoCAInOpera.Nessuno : Return NESS
            Case TipoCAInOpera.Rettangolo : Return REGO
            Case TipoCAInOpera.T : Return DUET
        End Select
        Return String.Empty
    End Function
    ''' <summary>
    ''' Short counterpart of co3_testo_esteso_tipo_, with the same empty-string fallback.
    ''' </summary>
    Friend Function co3_testo_ristretto_tipo_(ByVal tc As TipoCAInOpera) As String
        Const NESS = "No"
        Const REGO = "Rett."
        Const DUET = "T"
        Select Case tc
            Case TipoCAInOpera.Nessuno : Return NESS
            Case TipoCAInOpera.Rettangolo : Return REGO
            Case TipoCAInOpera.T : Return DUET
        End Select
        Return String.Empty
    End Function
    ''' <summary>
    ''' Picks the bi value stored for the current co2_tipo; no part, or an unlisted type, gives 0.
    ''' </summary>
    Public Function co3_bi_() As Double
        Select Case co2_tipo
            Case TipoCAInOpera.Nessuno
                Return 0.0#
            Case TipoCAInOpera.Rettangolo
                Return co2_t1_bi
            Case TipoCAInOpera.T
                Return co2_t2_bi
            Case Else
                Return 0.0#
        End Select
    End Function
    ''' <summary>
    ''' Area of the cast-in-place part as one rectangle or, for the T, as the sum of two stacked
    ''' rectangles. For example, bas1 100, alt1 10, bas2 30 and alt2 20 give 1000 + 600 = 1600. Any
    ''' other type gives 0.
    ''' </summary>
    Public Function co3_area_() As Double
        Dim bw As Double = 0.0#
        Select Case co2_tipo
            Case TipoCAInOpera.Rettangolo
                bw = co2_t1_bas * co2_t1_alt
            Case TipoCAInOpera.T
                bw = co2_t2_bas1 * co2_t2_alt1 + co2_t2_bas2 * co2_t2_alt2
        End Select
        Return bw
    End Function

    ''' <summary>
    ''' Total height: alt for the rectangle, alt1 + alt2 for the T, and 0 otherwise.
    ''' </summary>
    Public Function co3_altezza_() As Double
        Dim hw As Double = 0.0#
        Select Case co2_tipo
            Case TipoCAInOpera.Rettangolo
                hw = co2_t1_alt
            Case TipoCAInOpera.T
                hw = co2_t2_alt1 + co2_t2_alt2
        End Select
        Return hw
    End Function

    ''' <summary>
    ''' Width at level y, measured from y = 0; outside 0 to the total height, or with no part, the
    ''' result is 0. In the T, y equal to alt1 belongs to the lower part: with alt1 10, y 10 gives
    ''' bas1 and y 10.1 gives bas2.
    ''' </summary>
    Friend Function co3_larghezza_y_(ByVal y As Double) As Double
        Dim bw As Double = 0.0#
        Select Case co2_tipo
            Case TipoCAInOpera.Rettangolo
                If y >= 0 AndAlso y <= co2_t1_alt Then
                    bw = co2_t1_bas
                End If
            Case TipoCAInOpera.T
                If y >= 0 AndAlso y <= co2_t2_alt1 Then
                    bw = co2_t2_bas1
                ElseIf y > co2_t2_alt1 AndAlso y <= co2_t2_alt1 + co2_t2_alt2 Then
                    bw = co2_t2_bas2
                End If
        End Select
        Return bw
    End Function

    ''' <summary>
    ''' Evaluates a linear function of the point for entry punpro: coefficient 1 multiplies y,
    ''' coefficient 2 multiplies z, and coefficient 3 is the constant term; index 0 is not read.
    ''' With coefficients 1e-5, 0 and -2e-4, y1 = 10 gives -1e-4.
    ''' </summary>
    Public Function co3_EpsImpInPunto_(ByVal punpro As Integer, ByVal z1 As Double, ByVal y1 As Double) As Double
        Return co2_ImpCon(punpro, 1) * y1 + co2_ImpCon(punpro, 2) * z1 + co2_ImpCon(punpro, 3)
    End Function

    ''' <summary>
    ''' True whenever a cast-in-place part of any shape is defined.
    ''' </summary>
    Friend Function co3_presente_() As Boolean
        If co2_tipo <> TipoCAInOpera.Nessuno Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Decides whether the part counts at step pstep. It never counts if no part is defined. In an
    ''' InOperaSolettaGettata step it counts only when percarichi is True, in
    ''' InOperaStrutturaDefinitiva and TempoInfinito steps it always counts, and any other step type
    ''' gives False.
    ''' </summary>
    Friend Function co3_presente_(ByVal pstep As Integer, ByVal percarichi As Boolean) As Boolean
        If co3_presente_() = False Then Return False
        Select Case sp2_tipo(pstep)
            Case TipoStep.InOperaSolettaGettata
                Return percarichi
            Case TipoStep.InOperaStrutturaDefinitiva, TipoStep.TempoInfinito
                Return True
        End Select
        Return False
    End Function

    '******************************FIGURE BASE DA MASCHERA*******************************
    ' L'ALTEZZA COMPLESSIVA È SEMPRE QUELLA DELLE MONOLITICHE
    ' LE DIMENSIONI DELL'IN OPERA SONO GLI INGOMBRI MASSIMI
    ' LE DIMENSIONI DELLE MONOLITICHE GLI INGOMBRI PARZIALI
    '************************************************************************************

    '*************************** FUNZIONI PER LA MASCHERA PRECOMPRESA *******************************
    'PB: IL NOME DELLE FUNZIONI SERVE A CAPIRE DI CHE FORMA SI TRATTA  
    'QS: SEZIONI PROGETTO QUALUNQUE (MANUALI)  
    Friend Function se3_qs_rett_a_(ByVal psez As Integer, Optional ByVal pcon As Integer = 0) As Double
        ' Rectangle height: the top-left y minus the bottom-left y, using the default vertex
        ' order.
        Return se2_yver(psez, pcon, 0) - se2_yver(psez, pcon, 3)
    End Function
    ''' <summary>
    ''' Sets the height by moving the top edge (vertices 0 and 1) to val above the bottom vertices,
    ''' which stay fixed.
    ''' </summary>
    Friend Sub se3_qs_rett_a_imp(ByVal val As Double, ByVal psez As Integer, Optional ByVal pcon As Integer = 0)
        se2_yver(psez, pcon, 0) = se2_yver(psez, pcon, 3) + val
        se2_yver(psez, pcon, 1) = se2_yver(psez, pcon, 2) + val
    End Sub
    ''' <summary>
    ''' Rectangle width, taken from the top edge as z1 - z0.
    ''' </summary>
    Friend Function se3_qs_rett_b_(ByVal psez As Integer, Optional ByVal pcon As Integer = 0) As Double
        Return se2_zver(psez, pcon, 1) - se2_zver(psez, pcon, 0)
    End Function
    ''' <summary>
    ''' Resizes the width about the current centre line, so the section stays centred where it was:
    ''' centre 0 and val 50 put all four z values at -25 or 25.
    ''' </summary>
    Friend Sub se3_qs_rett_b_imp(ByVal val As Double, ByVal psez As Integer, Optional ByVal pcon As Integer = 0)
        Dim zm As Double
        zm = 0.5 * (se2_zver(psez, pcon, 0) + se2_zver(psez, pcon, 1))
        se2_zver(psez, pcon, 0) = zm - 0.5 * val
        se2_zver(psez, pcon, 1) = zm + 0.5 * val
        se2_zver(psez, pcon, 2) = zm + 0.5 * val
        se2_zver(psez, pcon, 3) = zm - 0.5 * val
    End Sub

    ''' <summary>
    ''' Flange edge thickness: the top y minus the y of the flange's lower outer corner (100 - 75 =
    ''' 25 by default).
    ''' </summary>
    Friend Function se3_qs_tsi_a_(ByVal psez As Integer, Optional ByVal pcon As Integer = 0) As Double
        Return se2_yver(psez, pcon, 0) - se2_yver(psez, pcon, 7)
    End Function
    ''' <summary>
    ''' Moves the flange's outer lower corners (7 and 2) to val below the top and shifts the haunch
    ''' ends 6 and 3 by the same change, so the haunch keeps its height. From the default outline,
    ''' val 30 puts 7 and 2 at 70 and 6 and 3 at 55.
    ''' </summary>
    Friend Sub se3_qs_tsi_a_imp(ByVal val As Double, ByVal psez As Integer, Optional ByVal pcon As Integer = 0)
        Dim vold As Double
        vold = se2_yver(psez, pcon, 0) - se2_yver(psez, pcon, 7)
        se2_yver(psez, pcon, 7) = se2_yver(psez, pcon, 0) - val
        se2_yver(psez, pcon, 2) = se2_yver(psez, pcon, 1) - val
        se2_yver(psez, pcon, 6) = se2_yver(psez, pcon, 6) - (val - vold)
        se2_yver(psez, pcon, 3) = se2_yver(psez, pcon, 3) - (val - vold)
    End Sub
    ''' <summary>
    ''' Flange width, z1 - z0.
    ''' </summary>
    Friend Function se3_qs_tsi_b_(ByVal psez As Integer, Optional ByVal pcon As Integer = 0) As Double
        Return se2_zver(psez, pcon, 1) - se2_zver(psez, pcon, 0)
    End Function
    ''' <summary>
    ''' Widens the flange symmetrically about its centre by moving the four flange corners 0, 1, 2
    ''' and 7; the web is left unchanged.
    ''' </summary>
    Friend Sub se3_qs_tsi_b_imp(ByVal val As Double, ByVal psez As Integer, Optional ByVal pcon As Integer = 0)
        Dim zm As Double
        zm = 0.5 * (se2_zver(psez, pcon, 0) + se2_zver(psez, pcon, 1))
        se2_zver(psez, pcon, 0) = zm - 0.5 * val
        se2_zver(psez, pcon, 1) = zm + 0.5 * val
        se2_zver(psez, pcon, 2) = zm + 0.5 * val
        se2_zver(psez, pcon, 7) = zm - 0.5 * val
    End Sub
    ''' <summary>
    ''' Overall height: the top y minus the web base y.
    ''' </summary>
    Friend Function se3_qs_tsi_c_(ByVal psez As Integer, Optional ByVal pcon As Integer = 0) As Double
        Return se2_yver(psez, pcon, 1) - se2_yver(psez, pcon, 4)
    End Function
    ''' <summary>
    ''' Changes the overall height by moving the top to val above the web base, carrying the flange
    ''' and haunch vertices 7, 2, 6 and 3 by the same step, so only the web lengthens. From the
    ''' default outline, val 120 gives a top at 120, flange corners at 95 and haunch ends at 80. The
    ''' step is taken from vertices 0 and 5, so it assumes they match vertices 1 and 4.
    ''' </summary>
    Friend Sub se3_qs_tsi_c_imp(ByVal val As Double, ByVal psez As Integer, Optional ByVal pcon As Integer = 0)
        Dim vold As Double
        vold = se2_yver(psez, pcon, 0) - se2_yver(psez, pcon, 5)
        se2_yver(psez, pcon, 0) = se2_yver(psez, pcon, 5) + val
        se2_yver(psez, pcon, 1) = se2_yver(psez, pcon, 4) + val
        se2_yver(psez, pcon, 7) = se2_yver(psez, pcon, 7) + (val - vold)
        se2_yver(psez, pcon, 2) = se2_yver(psez, pcon, 2) + (val - vold)
        se2_yver(psez, pcon, 6) = se2_yver(psez, pcon, 6) + (val - vold)
        se2_yver(psez, pcon, 3) = se2_yver(psez, pcon, 3) + (val - vold)
    End Sub
    ''' <summary>
    ''' Web width, z4 - z5.
    ''' </summary>
    Friend Function se3_qs_tsi_d_(ByVal psez As Integer, Optional ByVal pcon As Integer = 0) As Double
        Return se2_zver(psez, pcon, 4) - se2_zver(psez, pcon, 5)
    End Function
    ''' <summary>
    ''' Resizes the web about its centre, moving both web sides: 5 and 6 on the left, 4 and 3 on the
    ''' right.
    ''' </summary>
    Friend Sub se3_qs_tsi_d_imp(ByVal val As Double, ByVal psez As Integer, Optional ByVal pcon As Integer = 0)
        Dim zm As Double
        zm = 0.5 * (se2_zver(psez, pcon, 4) + se2_zver(psez, pcon, 5))
        se2_zver(psez, pcon, 5) = zm - 0.5 * val
        se2_zver(psez, pcon, 4) = zm + 0.5 * val
        se2_zver(psez, pcon, 6) = zm - 0.5 * val
        se2_zver(psez, pcon, 3) = zm + 0.5 * val
    End Sub
    ''' <summary>
    ''' Haunch height: the flange corner y minus the haunch-end y (75 - 60 = 15 by default).
    ''' </summary>
    Friend Function se3_qs_tsi_e_(ByVal psez As Integer, Optional ByVal pcon As Integer = 0) As Double
        Return se2_yver(psez, pcon, 7) - se2_yver(psez, pcon, 6)
    End Function
    ''' <summary>
    ''' Sets the haunch height by placing the haunch ends 6 and 3 val below the flange corners; the
    ''' rest of the outline stays.
    ''' </summary>
    Friend Sub se3_qs_tsi_e_imp(ByVal val As Double, ByVal psez As Integer, Optional ByVal pcon As Integer = 0)
        se2_yver(psez, pcon, 6) = se2_yver(psez, pcon, 7) - val
        se2_yver(psez, pcon, 3) = se2_yver(psez, pcon, 2) - val
    End Sub

    ''' <summary>
    ''' Bottom flange edge thickness, y6 - y5 (25 by default).
    ''' </summary>
    Friend Function se3_qs_trosi_a_(ByVal psez As Integer, Optional ByVal pcon As Integer = 0) As Double
        Return se2_yver(psez, pcon, 6) - se2_yver(psez, pcon, 5)
    End Function
    ''' <summary>
    ''' Moves the flange's upper outer corners 6 and 3 to val above the bottom and carries the
    ''' haunch ends 7 and 2 by the same step, so the haunch keeps its height.
    ''' </summary>
    Friend Sub se3_qs_trosi_a_imp(ByVal val As Double, ByVal psez As Integer, Optional ByVal pcon As Integer = 0)
        Dim vold As Double
        vold = se2_yver(psez, pcon, 6) - se2_yver(psez, pcon, 5)
        se2_yver(psez, pcon, 6) = se2_yver(psez, pcon, 5) + val
        se2_yver(psez, pcon, 3) = se2_yver(psez, pcon, 4) + val
        se2_yver(psez, pcon, 7) = se2_yver(psez, pcon, 7) + (val - vold)
        se2_yver(psez, pcon, 2) = se2_yver(psez, pcon, 2) + (val - vold)
    End Sub
    ''' <summary>
    ''' Bottom flange width, z4 - z5 (80 by default).
    ''' </summary>
    Friend Function se3_qs_trosi_b_(ByVal psez As Integer, Optional ByVal pcon As Integer = 0) As Double
        Return se2_zver(psez, pcon, 4) - se2_zver(psez, pcon, 5)
    End Function
    ''' <summary>
    ''' Resizes the bottom flange about its centre, moving 5 and 6 on the left and 4 and 3 on the
    ''' right.
    ''' </summary>
    Friend Sub se3_qs_trosi_b_imp(ByVal val As Double, ByVal psez As Integer, Optional ByVal pcon As Integer = 0)
        Dim zm As Double
        zm = 0.5 * (se2_zver(psez, pcon, 4) + se2_zver(psez, pcon, 5))
        se2_zver(psez, pcon, 5) = zm - 0.5 * val
        se2_zver(psez, pcon, 4) = zm + 0.5 * val
        se2_zver(psez, pcon, 6) = zm - 0.5 * val
        se2_zver(psez, pcon, 3) = zm + 0.5 * val
    End Sub
    ''' <summary>
    ''' Overall height, y1 - y4 (100 by default).
    ''' </summary>
    Friend Function se3_qs_trosi_c_(ByVal psez As Integer, Optional ByVal pcon As Integer = 0) As Double
        Return se2_yver(psez, pcon, 1) - se2_yver(psez, pcon, 4)
    End Function
    ''' <summary>
    ''' Unlike the upright T setter, only the top vertices 0 and 1 move; the flange and haunches
    ''' stay, so the web alone takes up the change.
    ''' </summary>
    Friend Sub se3_qs_trosi_c_imp(ByVal val As Double, ByVal psez As Integer, Optional ByVal pcon As Integer = 0)
        se2_yver(psez, pcon, 0) = se2_yver(psez, pcon, 5) + val
        se2_yver(psez, pcon, 1) = se2_yver(psez, pcon, 4) + val
    End Sub
    ''' <summary>
    ''' Web width at the top, z1 - z0 (30 by default).
    ''' </summary>
    Friend Function se3_qs_trosi_d_(ByVal psez As Integer, Optional ByVal pcon As Integer = 0) As Double
        Return se2_zver(psez, pcon, 1) - se2_zver(psez, pcon, 0)
    End Function
    ''' <summary>
    ''' Resizes the web about its centre: 0 and 7 on the left, 1 and 2 on the right.
    ''' </summary>
    Friend Sub se3_qs_trosi_d_imp(ByVal val As Double, ByVal psez As Integer, Optional ByVal pcon As Integer = 0)
        Dim zm As Double
        zm = 0.5 * (se2_zver(psez, pcon, 0) + se2_zver(psez, pcon, 1))
        se2_zver(psez, pcon, 0) = zm - 0.5 * val
        se2_zver(psez, pcon, 1) = zm + 0.5 * val
        se2_zver(psez, pcon, 7) = zm - 0.5 * val
        se2_zver(psez, pcon, 2) = zm + 0.5 * val
    End Sub
    ''' <summary>
    ''' Haunch height, y7 - y6 (40 - 25 = 15 by default).
    ''' </summary>
    Friend Function se3_qs_trosi_e_(ByVal psez As Integer, Optional ByVal pcon As Integer = 0) As Double
        Return se2_yver(psez, pcon, 7) - se2_yver(psez, pcon, 6)
    End Function
    ''' <summary>
    ''' Sets the haunch height by placing the haunch ends 7 and 2 val above the flange corners 6 and
    ''' 3.
    ''' </summary>
    Friend Sub se3_qs_trosi_e_imp(ByVal val As Double, ByVal psez As Integer, Optional ByVal pcon As Integer = 0)
        se2_yver(psez, pcon, 7) = se2_yver(psez, pcon, 6) + val
        se2_yver(psez, pcon, 2) = se2_yver(psez, pcon, 3) + val
    End Sub

    ''' <summary>
    ''' Top flange edge thickness, y0 - y11 (25 by default).
    ''' </summary>
    Friend Function se3_qs_isi_a_(ByVal psez As Integer, Optional ByVal pcon As Integer = 0) As Double
        Return se2_yver(psez, pcon, 0) - se2_yver(psez, pcon, 11)
    End Function

    ''' <summary>
    ''' Moves the top flange corners 11 and 2 to val below the top and lowers the haunch ends 3 and
    ''' 10 by the same change, so the top haunch keeps its height.
    ''' </summary>
    Friend Sub se3_qs_isi_a_imp(ByVal val As Double, ByVal psez As Integer, Optional ByVal pcon As Integer = 0)
        Dim vold As Double
        vold = se2_yver(psez, pcon, 0) - se2_yver(psez, pcon, 11)
        se2_yver(psez, pcon, 11) = se2_yver(psez, pcon, 0) - val
        se2_yver(psez, pcon, 2) = se2_yver(psez, pcon, 1) - val
        se2_yver(psez, pcon, 3) = se2_yver(psez, pcon, 3) - (val - vold)
        se2_yver(psez, pcon, 10) = se2_yver(psez, pcon, 10) - (val - vold)
    End Sub
    ''' <summary>
    ''' Top flange width, z1 - z0.
    ''' </summary>
    Friend Function se3_qs_isi_b_(ByVal psez As Integer, Optional ByVal pcon As Integer = 0) As Double
        Return se2_zver(psez, pcon, 1) - se2_zver(psez, pcon, 0)
    End Function
    ''' <summary>
    ''' Resizes the top flange about its centre (0 and 11 on the left, 1 and 2 on the right); the
    ''' web and the bottom flange stay.
    ''' </summary>
    Friend Sub se3_qs_isi_b_imp(ByVal val As Double, ByVal psez As Integer, Optional ByVal pcon As Integer = 0)
        Dim zm As Double
        zm = 0.5 * (se2_zver(psez, pcon, 1) + se2_zver(psez, pcon, 0))
        se2_zver(psez, pcon, 0) = zm - 0.5 * val
        se2_zver(psez, pcon, 1) = zm + 0.5 * val
        se2_zver(psez, pcon, 2) = zm + 0.5 * val
        se2_zver(psez, pcon, 11) = zm - 0.5 * val
    End Sub
    ''' <summary>
    ''' Overall height: the top y1 minus the bottom y6 (100 by default).
    ''' </summary>
    Friend Function se3_qs_isi_c_(ByVal psez As Integer, Optional ByVal pcon As Integer = 0) As Double
        Return se2_yver(psez, pcon, 1) - se2_yver(psez, pcon, 6)
    End Function
    ''' <summary>
    ''' Moves the top flange as a whole: 0 and 1 go to val above the bottom, and 2, 3, 10 and 11
    ''' shift by the same step, so the web takes up the change and the bottom flange stays. From the
    ''' default outline, val 110 gives a top at 110, flange corners at 85 and haunch ends at 75.
    ''' </summary>
    Friend Sub se3_qs_isi_c_imp(ByVal val As Double, ByVal psez As Integer, Optional ByVal pcon As Integer = 0)
        Dim vold As Double
        vold = se2_yver(psez, pcon, 1) - se2_yver(psez, pcon, 6)
        se2_yver(psez, pcon, 1) = se2_yver(psez, pcon, 6) + val
        se2_yver(psez, pcon, 0) = se2_yver(psez, pcon, 7) + val
        se2_yver(psez, pcon, 2) = se2_yver(psez, pcon, 2) + (val - vold)
        se2_yver(psez, pcon, 3) = se2_yver(psez, pcon, 3) + (val - vold)
        se2_yver(psez, pcon, 10) = se2_yver(psez, pcon, 10) + (val - vold)
        se2_yver(psez, pcon, 11) = se2_yver(psez, pcon, 11) + (val - vold)
    End Sub
    ''' <summary>
    ''' Bottom flange width, z6 - z7 (80 by default).
    ''' </summary>
    Friend Function se3_qs_isi_d_(ByVal psez As Integer, Optional ByVal pcon As Integer = 0) As Double
        Return se2_zver(psez, pcon, 6) - se2_zver(psez, pcon, 7)
    End Function
    ''' <summary>
    ''' Resizes the bottom flange about its centre (7 and 8 on the left, 5 and 6 on the right).
    ''' </summary>
    Friend Sub se3_qs_isi_d_imp(ByVal val As Double, ByVal psez As Integer, Optional ByVal pcon As Integer = 0)
        Dim zm As Double
        zm = 0.5 * (se2_zver(psez, pcon, 6) + se2_zver(psez, pcon, 7))
        se2_zver(psez, pcon, 7) = zm - 0.5 * val
        se2_zver(psez, pcon, 5) = zm + 0.5 * val
        se2_zver(psez, pcon, 6) = zm + 0.5 * val
        se2_zver(psez, pcon, 8) = zm - 0.5 * val
    End Sub
    ''' <summary>
    ''' Bottom flange edge thickness, y8 - y7 (25 by default).
    ''' </summary>
    Friend Function se3_qs_isi_e_(ByVal psez As Integer, Optional ByVal pcon As Integer = 0) As Double
        Return se2_yver(psez, pcon, 8) - se2_yver(psez, pcon, 7)
    End Function
    ''' <summary>
    ''' Places the bottom flange's upper corners 8 and 5 val above the bottom and shifts the haunch
    ''' ends 4 and 9 by the same step. The step is taken from vertices 5 and 6, so it assumes they
    ''' match vertices 8 and 7.
    ''' </summary>
    Friend Sub se3_qs_isi_e_imp(ByVal val As Double, ByVal psez As Integer, Optional ByVal pcon As Integer = 0)
        Dim vold As Double
        vold = se2_yver(psez, pcon, 5) - se2_yver(psez, pcon, 6)
        se2_yver(psez, pcon, 8) = se2_yver(psez, pcon, 7) + val
        se2_yver(psez, pcon, 5) = se2_yver(psez, pcon, 6) + val
        se2_yver(psez, pcon, 4) = se2_yver(psez, pcon, 4) + (val - vold)
        se2_yver(psez, pcon, 9) = se2_yver(psez, pcon, 9) + (val - vold)
    End Sub
End Class
