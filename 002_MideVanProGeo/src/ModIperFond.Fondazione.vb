' Computes the geometry of a foundation block and of the optional layer beneath it (present when
' SottofondoAttivo is true), working from the shared fields of ModFondazione. It produces the plan
' area, the four corner points of the base and of the lower layer, and the vertical side faces as
' G3dFacciaRett rectangles. A rectangular shape may be tilted about X or Y by m_frtr degrees. In
' that case the higher base edge stays at the level of m_c and the opposite edge drops by the side
' length times the tangent. The interface members wrap these results, pairing each foundation face
' with its lower-layer face, while Clone, Equals and ConvertiInXml copy, compare and serialise the
' same set of fields.
Imports [IS].Base.ComandiBase
Imports [IS].Geometria

Partial Public NotInheritable Class ModIperFond
  Inherits ModModello

  Partial Friend Class ModFondazione
    Implements ICloneable
    Implements IXmlConvertibile
    Implements IGeoFondSupRettangolare
    Implements IGeoFondSupCircolare

    ''' <summary>
    ''' Plan area of the base footprint, widened by m_sf on every side when SottofondoAttivo is
    ''' true. Example: a rectangle of 2 by 3 with m_sf 0.1 gives 2.2*3.2 = 7.04, and a circle with
    ''' m_fcd 2 gives π/4*2.2² ≈ 3.80. Any shape other than these two yields 0.
    ''' </summary>
    Friend Function AreaPianoPosaOrizzontale() As Double

      Select Case m_fo

        Case G2d.Forma.Rettangolare

          If SottofondoAttivo Then
            AreaPianoPosaOrizzontale = (m_frlx + 2 * m_sf) * (m_frly + 2 * m_sf)
          Else
            AreaPianoPosaOrizzontale = m_frlx * m_frly
          End If

        Case G2d.Forma.Circolare
          If SottofondoAttivo Then
            AreaPianoPosaOrizzontale = Math.PI * 0.25 * (m_fcd + 2 * m_sf) * (m_fcd + 2 * m_sf)
          Else
            AreaPianoPosaOrizzontale = Math.PI * 0.25 * m_fcd * m_fcd
          End If

        Case Else

          AreaPianoPosaOrizzontale = 0

      End Select

    End Function

    ''' <summary>
    ''' Returns the four base corners, offset from m_c by half of m_frlx and m_frly, in the order
    ''' (-x,-y), (+x,-y), (+x,+y), (-x,+y), which runs counter-clockwise seen from above. For any
    ''' non-rectangular shape all four entries are m_c.
    ''' </summary>
    Friend Function RetPuntiFondazione() As G3dPunto()

      Dim pv(3) As G3dPunto

      Select Case m_fo

        Case G2d.Forma.Rettangolare

          ' A tilt needs both an axis and a nonzero angle; otherwise the base is flat at the
          ' height of m_c.
          If m_frar <> G2d.AsseCartesiano.Nessuno AndAlso m_frtr <> 0 Then
            Select Case m_frar

              ' For a tilt about X, z varies with y: the higher edge stays at z 0 and the other
              ' edge drops by m_frly*|tan|. Example: m_frly 2 and m_frtr -10 give tan -0.1763, so
              ' the +y corners sit at -0.353 and the -y corners at 0; with +10 the -y corners drop
              ' to -0.353 instead.
              Case G2d.AsseCartesiano.AsseX
                If m_frtr < 0 Then
                  pv(0) = m_c.Traslato(-0.5 * m_frlx, -0.5 * m_frly, 0)              ' primo punto
                  pv(1) = m_c.Traslato(0.5 * m_frlx, -0.5 * m_frly, 0)             ' secondo punto
                  pv(2) = m_c.Traslato(0.5 * m_frlx, 0.5 * m_frly, m_frly * Math.Tan(m_frtr * Math.PI / 180))            ' terzo punto
                  pv(3) = m_c.Traslato(-0.5 * m_frlx, 0.5 * m_frly, m_frly * Math.Tan(m_frtr * Math.PI / 180))         ' quarto punto
                Else
                  pv(0) = m_c.Traslato(-0.5 * m_frlx, -0.5 * m_frly, -m_frly * Math.Tan(m_frtr * Math.PI / 180))           ' primo punto
                  pv(1) = m_c.Traslato(0.5 * m_frlx, -0.5 * m_frly, -m_frly * Math.Tan(m_frtr * Math.PI / 180))          ' secondo punto
                  pv(2) = m_c.Traslato(0.5 * m_frlx, 0.5 * m_frly, 0)           ' terzo punto
                  pv(3) = m_c.Traslato(-0.5 * m_frlx, 0.5 * m_frly, 0)        ' quarto punto
                End If

              ' The same rule applies for a tilt about Y, along x with m_frlx: a negative angle
              ' lowers the -x corners (0 and 3), a positive angle lowers the +x corners (1 and 2).
              Case G2d.AsseCartesiano.AsseY
                If m_frtr < 0 Then
                  pv(0) = m_c.Traslato(-0.5 * m_frlx, -0.5 * m_frly, m_frlx * Math.Tan(m_frtr * Math.PI / 180))          ' primo punto
                  pv(1) = m_c.Traslato(0.5 * m_frlx, -0.5 * m_frly, 0)          ' secondo punto
                  pv(2) = m_c.Traslato(0.5 * m_frlx, 0.5 * m_frly, 0)         ' terzo punto
                  pv(3) = m_c.Traslato(-0.5 * m_frlx, 0.5 * m_frly, m_frlx * Math.Tan(m_frtr * Math.PI / 180))          ' quarto punto
                Else
                  pv(0) = m_c.Traslato(-0.5 * m_frlx, -0.5 * m_frly, 0)        ' primo punto
                  pv(1) = m_c.Traslato(0.5 * m_frlx, -0.5 * m_frly, -m_frlx * Math.Tan(m_frtr * Math.PI / 180))          ' secondo punto
                  pv(2) = m_c.Traslato(0.5 * m_frlx, 0.5 * m_frly, -m_frlx * Math.Tan(m_frtr * Math.PI / 180))      ' terzo punto
                  pv(3) = m_c.Traslato(-0.5 * m_frlx, 0.5 * m_frly, 0)      ' quarto punto
                End If

            End Select

          Else

            pv(0) = m_c.Traslato(-0.5 * m_frlx, -0.5 * m_frly, 0)                  ' primo punto
            pv(1) = m_c.Traslato(0.5 * m_frlx, -0.5 * m_frly, 0)                 ' secondo punto
            pv(2) = m_c.Traslato(0.5 * m_frlx, 0.5 * m_frly, 0)               ' terzo punto
            pv(3) = m_c.Traslato(-0.5 * m_frlx, 0.5 * m_frly, 0)                 ' quarto punto

          End If

        Case Else

          pv(0) = m_c
          pv(1) = m_c
          pv(2) = m_c
          pv(3) = m_c

      End Select

      RetPuntiFondazione = pv

    End Function

    ''' <summary>
    ''' Corners of the bottom of the lower layer, in the same order as RetPuntiFondazione.
    ''' </summary>
    Friend Function RetPuntiSottofondo() As G3dPunto()

      ' For a non-rectangular shape, the base points are lowered by m_sa when the layer is active.
      If m_fo <> G2d.Forma.Rettangolare Then

        Dim pv() As G3dPunto = RetPuntiFondazione()

        If SottofondoAttivo Then

          pv(0).Somma(0, 0, -m_sa)
          pv(1).Somma(0, 0, -m_sa)
          pv(2).Somma(0, 0, -m_sa)
          pv(3).Somma(0, 0, -m_sa)

        End If

        Return pv

      Else

        ' For a rectangle without the layer, the result is the base corners themselves.
        If SottofondoAttivo = False Then

          Return RetPuntiFondazione()

        End If

      End If

      ' The bottom is widened by m_sf on every side and lowered by m_sa. In the tilted cases the
      ' base plane is extended over the widened footprint, so the bottom stays parallel to the
      ' base and m_sa below it.
      Dim pvs(3) As G3dPunto

      If m_frar <> G2d.AsseCartesiano.Nessuno AndAlso m_frtr <> 0 Then

        Select Case m_frar

          Case G2d.AsseCartesiano.AsseX
            ' Example: m_frly 2, m_sf 0.1, m_sa 0.2, m_frtr -10 put the -y corners at -0.2 +
            ' 0.1*0.1763 = -0.182 and the +y corners at -0.2 - 2.1*0.1763 = -0.570. The drop of
            ' 0.388 equals (m_frly + 2*m_sf)*|tan|.
            If m_frtr < 0 Then
              pvs(0) = m_c.Traslato(-0.5 * m_frlx - m_sf, -0.5 * m_frly - m_sf, -m_sa - m_sf * Math.Tan(m_frtr * Math.PI / 180))              ' primo punto
              pvs(1) = m_c.Traslato(0.5 * m_frlx + m_sf, -0.5 * m_frly - m_sf, -m_sa - m_sf * Math.Tan(m_frtr * Math.PI / 180))
              pvs(2) = m_c.Traslato(0.5 * m_frlx + m_sf, 0.5 * m_frly + m_sf, -m_sa + (m_frly + m_sf) * Math.Tan(m_frtr * Math.PI / 180))              ' terzo punto
              pvs(3) = m_c.Traslato(-0.5 * m_frlx - m_sf, 0.5 * m_frly + m_sf, -m_sa + (m_frly + m_sf) * Math.Tan(m_frtr * Math.PI / 180))         ' quarto punto
            Else
              pvs(0) = m_c.Traslato(-0.5 * m_frlx - m_sf, -0.5 * m_frly - m_sf, -m_sa - (m_frly + m_sf) * Math.Tan(m_frtr * Math.PI / 180))           ' primo punto
              pvs(1) = m_c.Traslato(0.5 * m_frlx + m_sf, -0.5 * m_frly - m_sf, -m_sa - (m_frly + m_sf) * Math.Tan(m_frtr * Math.PI / 180))          ' secondo punto
              pvs(2) = m_c.Traslato(0.5 * m_frlx + m_sf, 0.5 * m_frly + m_sf, -m_sa + m_sf * Math.Tan(m_frtr * Math.PI / 180))
              pvs(3) = m_c.Traslato(-0.5 * m_frlx - m_sf, 0.5 * m_frly + m_sf, -m_sa + m_sf * Math.Tan(m_frtr * Math.PI / 180))        ' quarto punto
            End If

          ' The same construction applies along x, using m_frlx for the span and m_sf for the
          ' overhang.
          Case G2d.AsseCartesiano.AsseY
            If m_frtr < 0 Then
              pvs(0) = m_c.Traslato(-0.5 * m_frlx - m_sf, -0.5 * m_frly - m_sf, -m_sa + (m_frlx + m_sf) * Math.Tan(m_frtr * Math.PI / 180))          ' primo punto
              pvs(1) = m_c.Traslato(0.5 * m_frlx + m_sf, -0.5 * m_frly - m_sf, -m_sa - m_sf * Math.Tan(m_frtr * Math.PI / 180))          ' secondo punto
              pvs(2) = m_c.Traslato(0.5 * m_frlx + m_sf, 0.5 * m_frly + m_sf, -m_sa - m_sf * Math.Tan(m_frtr * Math.PI / 180))         ' terzo punto
              pvs(3) = m_c.Traslato(-0.5 * m_frlx - m_sf, 0.5 * m_frly + m_sf, -m_sa + (m_frlx + m_sf) * Math.Tan(m_frtr * Math.PI / 180))         ' quarto punto
            Else
              pvs(0) = m_c.Traslato(-0.5 * m_frlx - m_sf, -0.5 * m_frly - m_sf, -m_sa + m_sf * Math.Tan(m_frtr * Math.PI / 180))        ' primo punto
              pvs(1) = m_c.Traslato(0.5 * m_frlx + m_sf, -0.5 * m_frly - m_sf, -m_sa - (m_frlx + m_sf) * Math.Tan(m_frtr * Math.PI / 180))       ' secondo punto
              pvs(2) = m_c.Traslato(0.5 * m_frlx + m_sf, 0.5 * m_frly + m_sf, -m_sa - (m_frlx + m_sf) * Math.Tan(m_frtr * Math.PI / 180))      ' terzo punto
              pvs(3) = m_c.Traslato(-0.5 * m_frlx - m_sf, 0.5 * m_frly + m_sf, -m_sa + m_sf * Math.Tan(m_frtr * Math.PI / 180))       ' quarto punto
            End If

        End Select

      Else

        pvs(0) = m_c.Traslato(-0.5 * m_frlx - m_sf, -0.5 * m_frly - m_sf, -m_sa)          ' primo punto
        pvs(1) = m_c.Traslato(0.5 * m_frlx + m_sf, -0.5 * m_frly - m_sf, -m_sa)         ' secondo punto
        pvs(2) = m_c.Traslato(0.5 * m_frlx + m_sf, 0.5 * m_frly + m_sf, -m_sa)          ' terzo punto
        pvs(3) = m_c.Traslato(-0.5 * m_frlx - m_sf, 0.5 * m_frly + m_sf, -m_sa)        ' quarto punto

      End If

      RetPuntiSottofondo = pvs

    End Function

    ''' <summary>
    ''' Face on the -X side with normal -X; Base runs along y (m_frly) and Altezza runs up to m_hz.
    ''' A non-rectangular shape gets a new G3dFacciaRett with none of these values set.
    ''' </summary>
    Friend Function RetPareteXNeg() As G3dFacciaRett

      Dim fcr As G3dFacciaRett

      fcr = New G3dFacciaRett

      If m_fo <> G2d.Forma.Rettangolare Then

        RetPareteXNeg = fcr

        Exit Function

      End If

      fcr.VersoreNormale = -1 * G3dVettore.VersoreIx

      ' When flat, the face spans z 0 to m_hz, so its centre sits at m_hz/2.
      If m_frar = G2d.AsseCartesiano.Nessuno OrElse m_frtr = 0 Then

        fcr.Centro = m_c.Traslato(-0.5 * m_frlx, 0, 0.5 * m_hz)
        fcr.Base = m_frly
        fcr.Altezza = m_hz

        RetPareteXNeg = fcr

        Exit Function

      End If

      Dim dlz As Double

      Select Case m_frar

        ' A tilt about X slopes the bottom of this face from 0 down to -dlz. The trapezoid is
        ' replaced by a rectangle of mean height m_hz + dlz/2 whose top stays at m_hz. Example:
        ' m_hz 1, m_frly 2, 10° give dlz 0.353, Altezza 1.176 and a centre z of 0.412.
        Case G2d.AsseCartesiano.AsseX

          dlz = m_frly * Math.Abs(Math.Tan(m_frtr * Math.PI / 180))
          fcr.Centro = m_c.Traslato(-0.5 * m_frlx, 0, m_hz - 0.25 * (m_hz + m_hz + dlz))
          fcr.Base = m_frly
          fcr.Altezza = m_hz + 0.5 * dlz

        Case G2d.AsseCartesiano.AsseY

          ' A negative angle about Y lowers the -x edge, so the face grows downward by dlz =
          ' m_frlx*|tan|; a positive angle leaves this edge at 0 and the face keeps its flat size.
          If m_frtr < 0 Then

            dlz = -m_frlx * Math.Tan(m_frtr * Math.PI / 180)

            fcr.Centro = m_c.Traslato(-0.5 * m_frlx, 0, m_hz - 0.5 * (m_hz + dlz))
            fcr.Base = m_frly
            fcr.Altezza = m_hz + dlz

          Else

            fcr.Centro = m_c.Traslato(-0.5 * m_frlx, 0, 0.5 * m_hz)
            fcr.Base = m_frly
            fcr.Altezza = m_hz

          End If

      End Select

      RetPareteXNeg = fcr

    End Function

    ''' <summary>
    ''' Mirror of RetPareteXNeg on the +X side: here a tilt about Y lengthens the face only for a
    ''' positive angle.
    ''' </summary>
    Friend Function RetPareteXPos() As G3dFacciaRett

      Dim fcr As G3dFacciaRett

      fcr = New G3dFacciaRett

      If m_fo <> G2d.Forma.Rettangolare Then

        RetPareteXPos = fcr

        Exit Function

      End If

      fcr.VersoreNormale = G3dVettore.VersoreIx

      If m_frar = G2d.AsseCartesiano.Nessuno OrElse m_frtr = 0 Then

        fcr.Centro = m_c.Traslato(0.5 * m_frlx, 0, 0.5 * m_hz)
        fcr.Base = m_frly
        fcr.Altezza = m_hz

        RetPareteXPos = fcr

        Exit Function

      End If

      Dim dlz As Double

      Select Case m_frar

        Case G2d.AsseCartesiano.AsseX

          dlz = m_frly * Math.Abs(Math.Tan(m_frtr * Math.PI / 180))
          fcr.Centro = m_c.Traslato(0.5 * m_frlx, 0, m_hz - 0.25 * (m_hz + m_hz + dlz))
          fcr.Base = m_frly
          fcr.Altezza = m_hz + 0.5 * dlz

        Case G2d.AsseCartesiano.AsseY

          If m_frtr < 0 Then

            fcr.Centro = m_c.Traslato(0.5 * m_frlx, 0, 0.5 * m_hz)
            fcr.Base = m_frly
            fcr.Altezza = m_hz

          Else

            dlz = m_frlx * Math.Tan(m_frtr * Math.PI / 180)

            fcr.Centro = m_c.Traslato(0.5 * m_frlx, 0, m_hz - 0.5 * (m_hz + dlz))
            fcr.Base = m_frly
            fcr.Altezza = m_hz + dlz

          End If

      End Select

      RetPareteXPos = fcr

    End Function

    ''' <summary>
    ''' Face on the -Y side with Base m_frlx. A tilt about X lengthens it only for a positive angle,
    ''' which lowers the -y corners; a tilt about Y uses the averaged height, as the X faces do for
    ''' a tilt about X.
    ''' </summary>
    Friend Function RetPareteYNeg() As G3dFacciaRett

      Dim fcr As G3dFacciaRett

      fcr = New G3dFacciaRett

      If m_fo <> G2d.Forma.Rettangolare Then

        RetPareteYNeg = fcr

        Exit Function

      End If

      fcr.VersoreNormale = -1 * G3dVettore.VersoreJy

      If m_frar = G2d.AsseCartesiano.Nessuno OrElse m_frtr = 0 Then

        fcr.Centro = m_c.Traslato(0, -0.5 * m_frly, 0.5 * m_hz)
        fcr.Base = m_frlx
        fcr.Altezza = m_hz
        RetPareteYNeg = fcr
        Exit Function

      End If

      Dim dlz As Double

      Select Case m_frar

        Case G2d.AsseCartesiano.AsseX

          If m_frtr < 0 Then

            fcr.Centro = m_c.Traslato(0, -0.5 * m_frly, 0.5 * m_hz)
            fcr.Base = m_frlx
            fcr.Altezza = m_hz

          Else

            dlz = m_frly * Math.Tan(m_frtr * Math.PI / 180)

            fcr.Centro = m_c.Traslato(0, -0.5 * m_frly, m_hz - 0.5 * (m_hz + dlz))
            fcr.Base = m_frlx
            fcr.Altezza = m_hz + dlz

          End If

        Case G2d.AsseCartesiano.AsseY

          dlz = m_frlx * Math.Abs(Math.Tan(m_frtr * Math.PI / 180))

          fcr.Centro = m_c.Traslato(0, -0.5 * m_frly, m_hz - 0.25 * (m_hz + m_hz + dlz))
          fcr.Base = m_frlx
          fcr.Altezza = m_hz + 0.5 * dlz

      End Select

      RetPareteYNeg = fcr

    End Function

    ''' <summary>
    ''' Face on the +Y side: a tilt about X lengthens it only for a negative angle, which lowers the
    ''' +y corners.
    ''' </summary>
    Friend Function RetPareteYPos() As G3dFacciaRett

      Dim fcr As G3dFacciaRett

      fcr = New G3dFacciaRett

      If m_fo <> G2d.Forma.Rettangolare Then

        RetPareteYPos = fcr

        Exit Function

      End If

      fcr.VersoreNormale = G3dVettore.VersoreJy

      If m_frar = G2d.AsseCartesiano.Nessuno OrElse m_frtr = 0 Then

        fcr.Centro = m_c.Traslato(0, 0.5 * m_frly, 0.5 * m_hz)
        fcr.Base = m_frlx
        fcr.Altezza = m_hz
        RetPareteYPos = fcr
        Exit Function

      End If

      Dim dlz As Double

      Select Case m_frar

        Case G2d.AsseCartesiano.AsseX

          If m_frtr < 0 Then

            dlz = -m_frly * Math.Tan(m_frtr * Math.PI / 180)

            fcr.Centro = m_c.Traslato(0, 0.5 * m_frly, m_hz - 0.5 * (m_hz + dlz))
            fcr.Base = m_frlx
            fcr.Altezza = m_hz + dlz

          Else

            fcr.Centro = m_c.Traslato(0, 0.5 * m_frly, 0.5 * m_hz)
            fcr.Base = m_frlx
            fcr.Altezza = m_hz

          End If

        Case G2d.AsseCartesiano.AsseY


          dlz = m_frlx * Math.Abs(Math.Tan(m_frtr * Math.PI / 180))

          fcr.Centro = m_c.Traslato(0, 0.5 * m_frly, m_hz - 0.25 * (m_hz + m_hz + dlz))
          fcr.Base = m_frlx
          fcr.Altezza = m_hz + 0.5 * dlz

      End Select

      RetPareteYPos = fcr

    End Function

    ''' <summary>
    ''' Side face of a circular foundation facing dir, with width m_fcd and height m_hz; a
    ''' rectangular shape gets a default face. The centre moves from m_c along dir by π*m_fcd/8
    ''' (0.785 for m_fcd 2) and rises to m_hz/2.
    ''' </summary>
    Friend Function CerParete(ByVal dir As G3dVettore) As G3dFacciaRett

      Dim fcr As G3dFacciaRett

      fcr = New G3dFacciaRett

      If m_fo <> G2d.Forma.Circolare Then

        CerParete = fcr

        Exit Function

      End If

      fcr.VersoreNormale = dir
      fcr.Centro = m_c.Traslato(dir, 0.5 * Math.PI * 0.25 * m_fcd).Traslato(0, 0, 0.5 * m_hz)
      fcr.Base = m_fcd
      fcr.Altezza = m_hz

      CerParete = fcr

    End Function
    ''' <summary>
    ''' Lower-layer face on the -X side, set out by m_sf, with width m_frly + 2*m_sf and height
    ''' m_sa; its top follows the base. A default face is returned unless the shape is rectangular
    ''' and the layer is active.
    ''' </summary>
    Friend Function RetPareteSottofondoXNeg() As G3dFacciaRett

      Dim fcr As G3dFacciaRett

      fcr = New G3dFacciaRett

      If m_fo <> G2d.Forma.Rettangolare OrElse (SottofondoAttivo = False) Then

        RetPareteSottofondoXNeg = fcr

        Exit Function

      End If

      fcr.VersoreNormale = -1 * G3dVettore.VersoreIx

      If m_frar = G2d.AsseCartesiano.Nessuno OrElse m_frtr = 0 Then

        ' When flat, the face spans z from -m_sa to 0.
        fcr.Centro = m_c.Traslato(-0.5 * m_frlx - m_sf, 0, -0.5 * m_sa)
        fcr.Base = m_frly + 2 * m_sf
        fcr.Altezza = m_sa
        RetPareteSottofondoXNeg = fcr
        Exit Function

      End If

      Dim dlz As Double

      Select Case m_frar

        ' dlz is the depth of the face centre below m_c. For a tilt about X, the top of the face
        ' at mid-y lies half the full drop down, so dlz = m_sa/2 + m_frly/2*|tan| for either sign
        ' of the angle.
        Case G2d.AsseCartesiano.AsseX

          dlz = 0.5 * m_sa + 0.5 * m_frly * Math.Abs(Math.Tan(m_frtr * Math.PI / 180))

          fcr.Centro = m_c.Traslato(-0.5 * m_frlx - m_sf, 0, -dlz)
          fcr.Base = m_frly + 2 * m_sf
          fcr.Altezza = m_sa

        Case G2d.AsseCartesiano.AsseY

          dlz = 0

          ' For a tilt about Y, the top is the -x edge of the plane used in RetPuntiSottofondo:
          ' (m_frlx + m_sf)*|tan| below for a negative angle, m_sf*tan above for a positive one.
          ' Example: m_sa 0.2, m_sf 0.1, m_frlx 2, -10° give dlz = 0.1 + 2.1*0.1763 = 0.470.
          If m_frtr < 0 Then

            dlz = 0.5 * m_sa - (m_frlx + m_sf) * Math.Tan(m_frtr * Math.PI / 180)

          Else

            dlz = 0.5 * m_sa - m_sf * Math.Tan(m_frtr * Math.PI / 180)

          End If

          fcr.Centro = m_c.Traslato(-0.5 * m_frlx - m_sf, 0, -dlz)
          fcr.Base = m_frly + 2 * m_sf
          fcr.Altezza = m_sa

      End Select

      RetPareteSottofondoXNeg = fcr

    End Function

    ''' <summary>
    ''' The +X face mirrors the -X face. For a tilt about Y, a positive angle lowers this side, so
    ''' dlz grows by (m_frlx + m_sf)*tan; a negative angle raises it by m_sf*|tan|.
    ''' </summary>
    Friend Function RetPareteSottofondoXPos() As G3dFacciaRett

      Dim fcr As G3dFacciaRett

      fcr = New G3dFacciaRett

      If m_fo <> G2d.Forma.Rettangolare OrElse (SottofondoAttivo = False) Then

        RetPareteSottofondoXPos = fcr

        Exit Function

      End If

      fcr.VersoreNormale = G3dVettore.VersoreIx

      If m_frar = G2d.AsseCartesiano.Nessuno OrElse m_frtr = 0 Then

        fcr.Centro = m_c.Traslato(0.5 * m_frlx + m_sf, 0, -0.5 * m_sa)
        fcr.Base = m_frly + 2 * m_sf
        fcr.Altezza = m_sa
        RetPareteSottofondoXPos = fcr
        Exit Function

      End If

      Dim dlz As Double

      Select Case m_frar

        Case G2d.AsseCartesiano.AsseX

          dlz = 0.5 * m_sa + 0.5 * m_frly * Math.Abs(Math.Tan(m_frtr * Math.PI / 180))

          fcr.Centro = m_c.Traslato(0.5 * m_frlx + m_sf, 0, -dlz)
          fcr.Base = m_frly + 2 * m_sf
          fcr.Altezza = m_sa

        Case G2d.AsseCartesiano.AsseY


          dlz = 0

          If m_frtr < 0 Then

            dlz = 0.5 * m_sa + m_sf * Math.Tan(m_frtr * Math.PI / 180)

          Else

            dlz = 0.5 * m_sa + (m_frlx + m_sf) * Math.Tan(m_frtr * Math.PI / 180)

          End If


          fcr.Centro = m_c.Traslato(0.5 * m_frlx + m_sf, 0, -dlz)
          fcr.Base = m_frly + 2 * m_sf
          fcr.Altezza = m_sa

      End Select

      RetPareteSottofondoXPos = fcr

    End Function

    ''' <summary>
    ''' Lower-layer face on the -Y side with width m_frlx + 2*m_sf. For a tilt about X, the sign of
    ''' the angle picks the same edge height as in RetPuntiSottofondo; for a tilt about Y it takes
    ''' the depth at mid-x.
    ''' </summary>
    Friend Function RetPareteSottofondoYNeg() As G3dFacciaRett

      Dim fcr As G3dFacciaRett

      fcr = New G3dFacciaRett

      If m_fo <> G2d.Forma.Rettangolare OrElse (SottofondoAttivo = False) Then

        RetPareteSottofondoYNeg = fcr

        Exit Function

      End If

      fcr.VersoreNormale = -1 * G3dVettore.VersoreJy

      If m_frar = G2d.AsseCartesiano.Nessuno OrElse m_frtr = 0 Then

        fcr.Centro = m_c.Traslato(0, -0.5 * m_frly - m_sf, -0.5 * m_sa)
        fcr.Base = m_frlx + 2 * m_sf
        fcr.Altezza = m_sa
        RetPareteSottofondoYNeg = fcr
        Exit Function

      End If

      Dim dlz As Double

      Select Case m_frar

        Case G2d.AsseCartesiano.AsseX

          dlz = 0

          If m_frtr < 0 Then

            dlz = 0.5 * m_sa + m_sf * Math.Tan(m_frtr * Math.PI / 180)

          Else

            dlz = 0.5 * m_sa + (m_frly + m_sf) * Math.Tan(m_frtr * Math.PI / 180)

          End If


          fcr.Centro = m_c.Traslato(0, -0.5 * m_frly - m_sf, -dlz)
          fcr.Base = m_frlx + 2 * m_sf
          fcr.Altezza = m_sa

        Case G2d.AsseCartesiano.AsseY

          dlz = 0.5 * m_sa + 0.5 * m_frlx * Math.Abs(Math.Tan(m_frtr * Math.PI / 180))

          fcr.Centro = m_c.Traslato(0, -0.5 * m_frly - m_sf, -dlz)
          fcr.Base = m_frlx + 2 * m_sf
          fcr.Altezza = m_sa

      End Select

      RetPareteSottofondoYNeg = fcr

    End Function

    ''' <summary>
    ''' Mirror of RetPareteSottofondoYNeg: a negative angle about X lowers this +y side, and a
    ''' positive one raises it by m_sf*tan.
    ''' </summary>
    Friend Function RetPareteSottofondoYPos() As G3dFacciaRett

      Dim fcr As G3dFacciaRett

      fcr = New G3dFacciaRett

      If m_fo <> G2d.Forma.Rettangolare OrElse (SottofondoAttivo = False) Then

        RetPareteSottofondoYPos = fcr

        Exit Function

      End If

      fcr.VersoreNormale = G3dVettore.VersoreJy

      If m_frar = G2d.AsseCartesiano.Nessuno OrElse m_frtr = 0 Then

        fcr.Centro = m_c.Traslato(0, 0.5 * m_frly + m_sf, -0.5 * m_sa)
        fcr.Base = m_frlx + 2 * m_sf
        fcr.Altezza = m_sa
        RetPareteSottofondoYPos = fcr
        Exit Function

      End If

      Dim dlz As Double

      Select Case m_frar

        Case G2d.AsseCartesiano.AsseX

          dlz = 0

          If m_frtr < 0 Then

            dlz = 0.5 * m_sa - (m_frly + m_sf) * Math.Tan(m_frtr * Math.PI / 180)

          Else

            dlz = 0.5 * m_sa - m_sf * Math.Tan(m_frtr * Math.PI / 180)

          End If


          fcr.Centro = m_c.Traslato(0, 0.5 * m_frly + m_sf, -dlz)
          fcr.Base = m_frlx + 2 * m_sf
          fcr.Altezza = m_sa

        Case G2d.AsseCartesiano.AsseY

          dlz = 0.5 * m_sa + 0.5 * m_frlx * Math.Abs(Math.Tan(m_frtr * Math.PI / 180))

          fcr.Centro = m_c.Traslato(0, 0.5 * m_frly + m_sf, -dlz)
          fcr.Base = m_frlx + 2 * m_sf
          fcr.Altezza = m_sa

      End Select

      RetPareteSottofondoYPos = fcr

    End Function

    ''' <summary>
    ''' Lower-layer face for a circular shape. It uses the same offset along dir as CerParete,
    ''' π*m_fcd/8 without m_sf, and is lowered to -m_sa/2, with width m_fcd + 2*m_sf and height
    ''' m_sa.
    ''' </summary>
    Friend Function CerPareteSottofondo(ByVal dir As G3dVettore) As G3dFacciaRett

      Dim fcr As G3dFacciaRett

      fcr = New G3dFacciaRett

      If m_fo <> G2d.Forma.Circolare OrElse (SottofondoAttivo = False) Then

        CerPareteSottofondo = fcr

        Exit Function

      End If

      fcr.VersoreNormale = dir
      fcr.Centro = m_c.Traslato(dir, 0.5 * Math.PI * 0.25 * m_fcd).Traslato(0, 0, -0.5 * m_sa)
      fcr.Base = m_fcd + 2 * m_sf
      fcr.Altezza = m_sa

      CerPareteSottofondo = fcr

    End Function
#Region "IGeoFondSupInclinata Members"

    ''' <summary>
    ''' The centre exposed through the interface comes from CentroPianoPosa, not directly from m_c.
    ''' </summary>
    Private ReadOnly Property IGeoFondSup_Centro() As G3dPunto Implements IGeoFondSup.Centro
      Get

        Return CentroPianoPosa()

      End Get
    End Property

    ''' <summary>
    ''' The angle is in degrees, as the π/180 conversions in the geometry methods show.
    ''' </summary>
    Private ReadOnly Property AngoloRotazione() As Double Implements IGeoFondSupInclinata.AngoloRotazione
      Get

        Return m_frtr

      End Get
    End Property

    Private ReadOnly Property AsseRotazione() As G2d.AsseCartesiano Implements IGeoFondSupInclinata.AsseRotazione
      Get

        Return m_frar

      End Get
    End Property

#End Region

#Region "IGeoFondSupRettangolare Members"

    ''' <summary>
    ''' Footprint side along X, including the m_sf overhang on both sides when the layer is active;
    ''' this matches the widths used in AreaPianoPosaOrizzontale.
    ''' </summary>
    Private ReadOnly Property LatoX() As Double Implements IGeoFondSupRettangolare.LatoX
      Get

        If SottofondoAttivo Then

          Return m_frlx + 2 * m_sf

        Else

          Return m_frlx

        End If

      End Get
    End Property

    Private ReadOnly Property LatoY() As Double Implements IGeoFondSupRettangolare.LatoY
      Get

        If SottofondoAttivo Then

          Return m_frly + 2 * m_sf

        Else

          Return m_frly

        End If

      End Get
    End Property

    ''' <summary>
    ''' Returns the foundation face first and the lower-layer face second when the layer is active,
    ''' or just the foundation face otherwise.
    ''' </summary>
    Private Function PareteXNeg() As G3dFacciaRett() Implements IGeoFondSupRettangolare.PareteXNeg

      If SottofondoAttivo Then

        Dim re1() As G3dFacciaRett = New G3dFacciaRett() {RetPareteXNeg(), RetPareteSottofondoXNeg()}

        Return re1

      Else

        Dim re2() As G3dFacciaRett = New G3dFacciaRett() {RetPareteXNeg()}

        Return re2

      End If

    End Function

    Private Function PareteXPos() As G3dFacciaRett() Implements IGeoFondSupRettangolare.PareteXPos

      If SottofondoAttivo Then

        Dim re1() As G3dFacciaRett = New G3dFacciaRett() {RetPareteXPos(), RetPareteSottofondoXPos()}

        Return re1

      Else

        Dim re2() As G3dFacciaRett = New G3dFacciaRett() {RetPareteXPos()}

        Return re2

      End If

    End Function

    Private Function PareteYNeg() As G3dFacciaRett() Implements IGeoFondSupRettangolare.PareteYNeg

      If SottofondoAttivo Then

        Dim re1() As G3dFacciaRett = New G3dFacciaRett() {RetPareteYNeg(), RetPareteSottofondoYNeg()}

        Return re1

      Else

        Dim re2() As G3dFacciaRett = New G3dFacciaRett() {RetPareteYNeg()}

        Return re2

      End If

    End Function

    Private Function PareteYPos() As G3dFacciaRett() Implements IGeoFondSupRettangolare.PareteYPos

      If SottofondoAttivo Then

        Dim re1() As G3dFacciaRett = New G3dFacciaRett() {RetPareteYPos(), RetPareteSottofondoYPos()}

        Return re1

      Else

        Dim re2() As G3dFacciaRett = New G3dFacciaRett() {RetPareteYPos()}

        Return re2

      End If

    End Function

#End Region

#Region "IGeoFondSupCircolare Members"

    ''' <summary>
    ''' Footprint radius: half of m_fcd, plus m_sf when the layer is active.
    ''' </summary>
    Private ReadOnly Property Raggio() As Double Implements IGeoFondSupCircolare.Raggio
      Get

        If SottofondoAttivo Then

          Return 0.5 * m_fcd + m_sf

        Else

          Return 0.5 * m_fcd

        End If

      End Get
    End Property

    ''' <summary>
    ''' Uses the same ordering as the rectangular walls: the foundation face first, then the
    ''' lower-layer face when active.
    ''' </summary>
    Private Function Parete(ByVal dir As G3dVettore) As G3dFacciaRett() Implements IGeoFondSupCircolare.Parete
      If SottofondoAttivo Then

        Dim re1() As G3dFacciaRett = New G3dFacciaRett() {CerParete(dir), CerPareteSottofondo(dir)}

        Return re1

      Else

        Dim re2() As G3dFacciaRett = New G3dFacciaRett() {CerParete(dir)}

        Return re2

      End If
    End Function

#End Region

    ''' <summary>
    ''' The explicit ICloneable member forwards to the typed Clone.
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone

      Return Clone()

    End Function

    ''' <summary>
    ''' MemberwiseClone makes a shallow copy: value fields are duplicated, but any reference-type
    ''' field is shared with the original. Shadows hides an inherited member with the same name.
    ''' </summary>
    Public Shadows Function Clone() As ModFondazione


      Clone = CType(MemberwiseClone(), ModFondazione)


    End Function
    ''' <summary>
    ''' Compares field by field, with m_c and m_spas going through their own &lt;&gt; operators.
    ''' Doubles are compared exactly, so values that differ only by rounding count as unequal.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

      If obj Is Nothing Then Return False

      If (TypeOf obj Is ModFondazione) = False Then Return False

      Dim H As ModFondazione = CType(obj, ModFondazione)

      If m_c <> H.m_c Then Return False
      If m_fo <> H.m_fo Then Return False
      If m_frlx <> H.m_frlx Then Return False
      If m_frly <> H.m_frly Then Return False
      If m_frar <> H.m_frar Then Return False
      If m_frtr <> H.m_frtr Then Return False
      If m_fcd <> H.m_fcd Then Return False
      If m_hz <> H.m_hz Then Return False
      If m_sa <> H.m_sa Then Return False
      If m_sf <> H.m_sf Then Return False
      If m_gf <> H.m_gf Then Return False
      If m_gs <> H.m_gs Then Return False
      If m_spas <> H.m_spas Then Return False


      Equals = True

    End Function
    ''' <summary>
    ''' Writes one element holding the scalar fields as attributes, with enums as integers and
    ''' doubles through XmlConvert, which does not depend on culture. XmlWriter takes attributes
    ''' only before child content, so m_c and m_spas are written as nested elements afterwards, and
    ''' a reader must expect them in that order.
    ''' </summary>
    Friend Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)

      wrt.WriteStartElement("ModIperFond_ModFondazione", ns_uri)

      wrt.WriteAttributeString("versione", ns_uri, "1.0")

      wrt.WriteAttributeString("fo", ns_uri, System.Xml.XmlConvert.ToString(CType(m_fo, Integer)))

      wrt.WriteAttributeString("frlx", ns_uri, System.Xml.XmlConvert.ToString(m_frlx))
      wrt.WriteAttributeString("frly", ns_uri, System.Xml.XmlConvert.ToString(m_frly))
      wrt.WriteAttributeString("frar", ns_uri, System.Xml.XmlConvert.ToString(CType(m_frar, Integer)))
      wrt.WriteAttributeString("frtr", ns_uri, System.Xml.XmlConvert.ToString(m_frtr))
      wrt.WriteAttributeString("fcd", ns_uri, System.Xml.XmlConvert.ToString(m_fcd))
      wrt.WriteAttributeString("hz", ns_uri, System.Xml.XmlConvert.ToString(m_hz))
      wrt.WriteAttributeString("sa", ns_uri, System.Xml.XmlConvert.ToString(m_sa))
      wrt.WriteAttributeString("sf", ns_uri, System.Xml.XmlConvert.ToString(m_sf))
      wrt.WriteAttributeString("gf", ns_uri, System.Xml.XmlConvert.ToString(m_gf))
      wrt.WriteAttributeString("gs", ns_uri, System.Xml.XmlConvert.ToString(m_gs))

      m_c.ConvertiInXml(wrt, ns_uri)
      m_spas.ConvertiInXml(wrt, ns_uri)

      wrt.WriteEndElement()


    End Sub

    ''' <summary>
    ''' This interface member just forwards to ConvertiInXml, so both paths write the same XML.
    ''' </summary>
    Private Sub IXmlConvertibile_ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
      ConvertiInXml(wrt, ns_uri)
    End Sub

  End Class

End Class
