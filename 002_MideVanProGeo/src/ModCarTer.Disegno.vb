' Lays out the model's drawing on the ICadDisegno as a row of table columns placed left to right.
' The row holds the general columns first, then one block of columns for each SPT test, then one
' block for each CPT test. A column is drawn only when its width field is positive. Its title
' routine and then its body routine get the same pos and width, and pos.x then moves right by that
' width. Disabled columns therefore leave no gap, and drawing data and styles are prepared before
' any column is drawn.
Imports MideVan.Geo
Imports MideVan.Geo.Elaborazioni
Imports MideVan.Norme

#Region "modello condizioni al contorno"
Partial Public NotInheritable Class ModCarTer
    Inherits ModModello

#Region "parametri di disegno"
#End Region

#Region "dati"
#End Region

#Region "private"
    ''' <summary>
    ''' Implementa il disegno specifico del modello nell'oggetto ICadDisegno
    ''' </summary>
    ''' <param name="dis">disegno ICadDisegno sul quale disegnare</param>
    ''' <param name="ind">indicazioni per il disegno</param>
    Protected Overrides Sub EseguiDisegno(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno)
      '***** dati per disegno
      CreaDatiPerDisegno(ind)
      ' Styles are created on dis after the drawing data have been built from ind, and both steps
      ' finish before any style is activated or any column is drawn.
      CreaStiliDisegno(dis, ind)

      '***** parametri globali
      dis.Stili.AttivaStileTratto("Nascosto")
      ' Together with the stroke style set just above, the hatch and text styles named "Nascosto"
      ' become current before the first column routine runs.
      dis.Stili.AttivaStileRetino("Nascosto")
      dis.Stili.AttivaStileTesto("Nascosto")
      '***** disegna le tabelle dei vari modelli

      Dim I As Integer

      '***** pos
      Dim pos As G2dPunto = G2dPunto.Zero

      '***** quote 
      If m_ddi_l16 > 0 Then
        ' Every column follows this pattern: title first, then body, both at the same pos and
        ' width. The next column starts at pos.x + width whatever these routines actually draw.
        DisegnaQuoteTitolo(dis, pos, m_ddi_l16, ind)
        DisegnaQuote(dis, pos, m_ddi_l16, ind)
        ' Example: with m_ddi_l16 = 20, pos.x goes from 0 to 20, so the strata column starts at x
        ' = 20. With m_ddi_l16 = 0 the block is skipped and the strata start at x = 0.
        pos.x = pos.x + m_ddi_l16
      End If

      '***** strati
      If m_ddi_l00 > 0 Then
        DisegnaStratiTitolo(dis, pos, m_ddi_l00, ind)
        DisegnaStrati(dis, pos, m_ddi_l00, ind)
        ' With a quote column of 20 and m_ddi_l00 = 30, pos.x becomes 50 for the next enabled
        ' column.
        pos.x = pos.x + m_ddi_l00
      End If

      '***** potenza strati
      If m_ddi_l01 > 0 Then
        DisegnaPotenzaStratiTitolo(dis, pos, m_ddi_l01, ind)
        DisegnaPotenzaStrati(dis, pos, m_ddi_l01, ind)
        pos.x = pos.x + m_ddi_l01
      End If

      '***** quota strati
      If m_ddi_l02 > 0 Then
        DisegnaQuotaStratiTitolo(dis, pos, m_ddi_l02, ind)
        DisegnaQuotaStrati(dis, pos, m_ddi_l02, ind)
        pos.x = pos.x + m_ddi_l02
      End If

      '***** litotipo
      If m_ddi_l03 > 0 Then
        DisegnaLitotipoStratiTitolo(dis, pos, m_ddi_l03, ind)
        DisegnaLitotipoStrati(dis, pos, m_ddi_l03, ind)
        pos.x = pos.x + m_ddi_l03
      End If

      '***** desc
      If m_ddi_l04 > 0 Then
        DisegnaDescrizioneStratiTitolo(dis, pos, m_ddi_l04, ind)
        DisegnaDescrizioneStrati(dis, pos, m_ddi_l04, ind)
        pos.x = pos.x + m_ddi_l04
      End If

      '***** falde
      If m_ddi_l05 > 0 Then
        DisegnaFaldeTitolo(dis, pos, m_ddi_l05, ind)
        DisegnaFalde(dis, pos, m_ddi_l05, ind)
        pos.x = pos.x + m_ddi_l05
      End If

      '***** tensioni
      If m_ddi_l06 > 0 Then
        DisegnaTensioniTitolo(dis, pos, m_ddi_l06, ind)
        DisegnaTensioni(dis, pos, m_ddi_l06, ind)
        pos.x = pos.x + m_ddi_l06
      End If

      '***** prove
      '*** spt
      Dim iMin As Integer = 0
      ' The default range covers every SPT test, from 0 to SptNumero - 1. With SptNumero = 0, iMax
      ' is -1 and the loop body never runs.
      Dim iMax As Integer = m_d.SptNumero - 1
      ' A valid m_ddi_ispt narrows the range to that single test, and any value that is negative
      ' or not below SptNumero keeps all tests. Example: with SptNumero = 3 and m_ddi_ispt = 1,
      ' only test 1 is drawn; with m_ddi_ispt = 3, tests 0, 1 and 2 are drawn.
      If 0 <= m_ddi_ispt AndAlso m_ddi_ispt < m_d.SptNumero Then
        iMin = m_ddi_ispt
        iMax = m_ddi_ispt
      End If
      ' Each selected test repeats its whole group of columns further right. With three tests and
      ' all widths positive, the SPT part takes three times the sum of its widths.
      For I = iMin To iMax
        '*** spt n
        If m_ddi_l07 > 0 Then
          DisegnaSptNTitolo(dis, I, pos, m_ddi_l07, ind)
          DisegnaSptN(dis, I, pos, m_ddi_l07, ind)
          pos.x = pos.x + m_ddi_l07
        End If

        '*** spt n160
        If m_ddi_l08 > 0 Then
          DisegnaSptN160Titolo(dis, I, pos, m_ddi_l08, ind)
          DisegnaSptN160(dis, I, pos, m_ddi_l08, ind)
          pos.x = pos.x + m_ddi_l08
        End If

        '*** parametri
        If m_ddi_l14_00 > 0 Then
          ' Parameter columns come in pairs for each of Dr, Fi, Su and Vs: a Par column followed
          ' by a Sta column, each with its own width field, so either one can be shown alone.
          DisegnaSptParTitolo(dis, I, Parametro.Dr, pos, m_ddi_l14_00, ind)
          DisegnaSptPar(dis, I, Parametro.Dr, pos, m_ddi_l14_00, ind)
          pos.x = pos.x + m_ddi_l14_00
        End If

        '*** stato
        If m_ddi_l14_01 > 0 Then
          DisegnaSptStaTitolo(dis, I, Parametro.Dr, pos, m_ddi_l14_01, ind)
          DisegnaSptSta(dis, I, Parametro.Dr, pos, m_ddi_l14_01, ind)
          pos.x = pos.x + m_ddi_l14_01
        End If

        '*** parametri
        If m_ddi_l14_10 > 0 Then
          DisegnaSptParTitolo(dis, I, Parametro.Fi, pos, m_ddi_l14_10, ind)
          DisegnaSptPar(dis, I, Parametro.Fi, pos, m_ddi_l14_10, ind)
          pos.x = pos.x + m_ddi_l14_10
        End If

        '*** stato
        If m_ddi_l14_11 > 0 Then
          DisegnaSptStaTitolo(dis, I, Parametro.Fi, pos, m_ddi_l14_11, ind)
          DisegnaSptSta(dis, I, Parametro.Fi, pos, m_ddi_l14_11, ind)
          pos.x = pos.x + m_ddi_l14_11
        End If

        '*** parametri
        If m_ddi_l14_20 > 0 Then
          DisegnaSptParTitolo(dis, I, Parametro.Su, pos, m_ddi_l14_20, ind)
          DisegnaSptPar(dis, I, Parametro.Su, pos, m_ddi_l14_20, ind)
          pos.x = pos.x + m_ddi_l14_20
        End If

        '*** stato
        If m_ddi_l14_21 > 0 Then
          DisegnaSptStaTitolo(dis, I, Parametro.Su, pos, m_ddi_l14_21, ind)
          DisegnaSptSta(dis, I, Parametro.Su, pos, m_ddi_l14_21, ind)
          pos.x = pos.x + m_ddi_l14_21
        End If

        '*** parametri
        If m_ddi_l14_30 > 0 Then
          DisegnaSptParTitolo(dis, I, Parametro.Vs, pos, m_ddi_l14_30, ind)
          DisegnaSptPar(dis, I, Parametro.Vs, pos, m_ddi_l14_30, ind)
          pos.x = pos.x + m_ddi_l14_30
        End If

        '*** stato
        If m_ddi_l14_31 > 0 Then
          DisegnaSptStaTitolo(dis, I, Parametro.Vs, pos, m_ddi_l14_31, ind)
          DisegnaSptSta(dis, I, Parametro.Vs, pos, m_ddi_l14_31, ind)
          pos.x = pos.x + m_ddi_l14_31
        End If
      Next

      '*** cpt
      iMin = 0
      ' The CPT range is recomputed from CptNumero in the same way, reusing iMin and iMax. pos.x
      ' carries on from wherever the last SPT column ended.
      iMax = m_d.CptNumero - 1
      ' m_ddi_icpt picks a single CPT test only when it lies between 0 and CptNumero - 1;
      ' otherwise every CPT test is drawn.
      If 0 <= m_ddi_icpt AndAlso m_ddi_icpt < m_d.CptNumero Then
        iMin = m_ddi_icpt
        iMax = m_ddi_icpt
      End If
      For I = iMin To iMax
        '*** qc
        If m_ddi_l09 > 0 Then
          ' The CPT measurement columns qc, qt, fs, ft and u123 come before the parameter pairs
          ' within each test's block.
          DisegnaCptQcTitolo(dis, I, pos, m_ddi_l09, ind)
          DisegnaCptQc(dis, I, pos, m_ddi_l09, ind)
          pos.x = pos.x + m_ddi_l09
        End If

        '*** qt
        If m_ddi_l10 > 0 Then
          DisegnaCptQtTitolo(dis, I, pos, m_ddi_l10, ind)
          DisegnaCptQt(dis, I, pos, m_ddi_l10, ind)
          pos.x = pos.x + m_ddi_l10
        End If

        '*** fs
        If m_ddi_l11 > 0 Then
          DisegnaCptFsTitolo(dis, I, pos, m_ddi_l11, ind)
          DisegnaCptFs(dis, I, pos, m_ddi_l11, ind)
          pos.x = pos.x + m_ddi_l11
        End If

        '*** ft
        If m_ddi_l12 > 0 Then
          DisegnaCptFtTitolo(dis, I, pos, m_ddi_l12, ind)
          DisegnaCptFt(dis, I, pos, m_ddi_l12, ind)
          pos.x = pos.x + m_ddi_l12
        End If

        '*** u123
        If m_ddi_l13 > 0 Then
          DisegnaCptU123Titolo(dis, I, pos, m_ddi_l13, ind)
          DisegnaCptU123(dis, I, pos, m_ddi_l13, ind)
          pos.x = pos.x + m_ddi_l13
        End If

        '*** parametri
        If m_ddi_l15_00 > 0 Then
          ' The CPT parameter pairs use the m_ddi_l15_* widths in the same Dr, Fi, Su, Vs order as
          ' the SPT pairs use the m_ddi_l14_* widths.
          DisegnaCptParTitolo(dis, I, Parametro.Dr, pos, m_ddi_l15_00, ind)
          DisegnaCptPar(dis, I, Parametro.Dr, pos, m_ddi_l15_00, ind)
          pos.x = pos.x + m_ddi_l15_00
        End If

        '*** stato
        If m_ddi_l15_01 > 0 Then
          DisegnaCptStaTitolo(dis, I, Parametro.Dr, pos, m_ddi_l15_01, ind)
          DisegnaCptSta(dis, I, Parametro.Dr, pos, m_ddi_l15_01, ind)
          pos.x = pos.x + m_ddi_l15_01
        End If

        '*** parametri
        If m_ddi_l15_10 > 0 Then
          DisegnaCptParTitolo(dis, I, Parametro.Fi, pos, m_ddi_l15_10, ind)
          DisegnaCptPar(dis, I, Parametro.Fi, pos, m_ddi_l15_10, ind)
          pos.x = pos.x + m_ddi_l15_10
        End If

        '*** stato
        If m_ddi_l15_11 > 0 Then
          DisegnaCptStaTitolo(dis, I, Parametro.Fi, pos, m_ddi_l15_11, ind)
          DisegnaCptSta(dis, I, Parametro.Fi, pos, m_ddi_l15_11, ind)
          pos.x = pos.x + m_ddi_l15_11
        End If

        '*** parametri
        If m_ddi_l15_20 > 0 Then
          DisegnaCptParTitolo(dis, I, Parametro.Su, pos, m_ddi_l15_20, ind)
          DisegnaCptPar(dis, I, Parametro.Su, pos, m_ddi_l15_20, ind)
          pos.x = pos.x + m_ddi_l15_20
        End If

        '*** stato
        If m_ddi_l15_21 > 0 Then
          DisegnaCptStaTitolo(dis, I, Parametro.Su, pos, m_ddi_l15_21, ind)
          DisegnaCptSta(dis, I, Parametro.Su, pos, m_ddi_l15_21, ind)
          pos.x = pos.x + m_ddi_l15_21
        End If

        '*** parametri
        If m_ddi_l15_30 > 0 Then
          DisegnaCptParTitolo(dis, I, Parametro.Vs, pos, m_ddi_l15_30, ind)
          DisegnaCptPar(dis, I, Parametro.Vs, pos, m_ddi_l15_30, ind)
          pos.x = pos.x + m_ddi_l15_30
        End If

        '*** stato
        If m_ddi_l15_31 > 0 Then
          ' The Vs state column is the last one in each CPT block. The final pos.x is not used
          ' after the loop, so the total width of the row is not returned from this method.
          DisegnaCptStaTitolo(dis, I, Parametro.Vs, pos, m_ddi_l15_31, ind)
          DisegnaCptSta(dis, I, Parametro.Vs, pos, m_ddi_l15_31, ind)
          pos.x = pos.x + m_ddi_l15_31
        End If
      Next


    End Sub

#End Region

#Region "public"

#End Region

  End Class
#End Region
