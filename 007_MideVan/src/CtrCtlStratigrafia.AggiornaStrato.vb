' Keeps the layer editor in step with the selected grid row, redraws the stratigraphy on the CAD
' surface and builds the report in the web control. The layer list m_str and the selected row
' c_str.GriSelRig drive all of these. Drawing and report work runs only while its own tab (c_tab1
' or c_tab2) is selected, so a caller must invoke them again after a tab change.
' DisegnaStratigrafia derives a scale from the control's shape and the total soil height, then
' passes it to an overload together with the row to draw.
Imports MideVan.GiIndex
Imports MideVan.OP

Partial Public Class CtrCtlStratigrafia

  Inherits System.Windows.Forms.UserControl

#Disable Warning BC42105, BC42106, BC42353
#Enable Warning BC42105, BC42106, BC42353

  ''' <summary>
  ''' Fills the layer editor from m_str(riga). Each value field has a "_def" checkbox, and the field
  ''' is editable only while that box is checked. Without a layer list, or with GriSelRig negative
  ''' (no row selected), every editor is disabled and nothing is loaded.
  ''' </summary>
  Private Sub CtrAggiornaStrato()
    Dim riga As Integer = c_str.GriSelRig
    If m_str Is Nothing OrElse riga < 0 Then
      c_tab0.Text = "Nessuno strato selezionato"
      c_stra_nom.Enabled = False
      c_stra_des.Enabled = False
      c_stra_tipter_def.Enabled = False
      c_stra_tipter.Enabled = False
      c_stra_coeter_def.Enabled = False
      c_stra_coeter.Enabled = False
      c_stra_fiter_def.Enabled = False
      c_stra_fiter.Enabled = False
      c_stra_suter_def.Enabled = False
      c_stra_suter.Enabled = False
      c_stra_quter_def.Enabled = False
      c_stra_quter.Enabled = False
      c_stra_rqdter_def.Enabled = False
      c_stra_rqdter.Enabled = False
      c_stra_mode1ter_def.Enabled = False
      c_stra_mode1ter.Enabled = False
      c_stra_modg1ter_def.Enabled = False
      c_stra_modg1ter.Enabled = False
      c_stra_conu1ter_def.Enabled = False
      c_stra_conu1ter.Enabled = False
      c_stra_modeuter_def.Enabled = False
      c_stra_modeuter.Enabled = False
      c_stra_modguter_def.Enabled = False
      c_stra_modguter.Enabled = False
      c_stra_gdter_def.Enabled = False
      c_stra_gdter.Enabled = False
      c_stra_gtter_def.Enabled = False
      c_stra_gtter.Enabled = False
      c_stra_ocrter_def.Enabled = False
      c_stra_ocrter.Enabled = False
      c_stra_kidter_def.Enabled = False
      c_stra_kidter.Enabled = False
      c_stra_vester_def.Enabled = False
      c_stra_vester.Enabled = False
      c_stra_drter_def.Enabled = False
      c_stra_drter.Enabled = False
      c_stra_d50ter_def.Enabled = False
      c_stra_d50ter.Enabled = False
      c_stra_wlter_def.Enabled = False
      c_stra_wlter.Enabled = False
      c_stra_wpter_def.Enabled = False
      c_stra_wpter.Enabled = False
      c_stra_liqter_def.Enabled = False
      c_stra_liqter_si.Enabled = False
      c_stra_liqter_no.Enabled = False
      Return
    End If
    ' The row index is zero-based but the caption is one-based, so riga 2 shows "Caratteristiche
    ' strato 3".
    c_tab0.Text = String.Format("Caratteristiche strato {0}", riga + 1)
    c_stra_nom.Enabled = True
    c_stra_des.Enabled = True
    ' This first pass sets Enabled from checkbox states that still belong to the previously shown
    ' layer. Each state is set again right after its box is loaded from the new layer below.
    c_stra_tipter_def.Enabled = True
    c_stra_tipter.Enabled = c_stra_tipter_def.Checked
    c_stra_coeter_def.Enabled = True
    c_stra_coeter.Enabled = c_stra_coeter_def.Checked
    c_stra_fiter_def.Enabled = True
    c_stra_fiter.Enabled = c_stra_fiter_def.Checked
    c_stra_suter_def.Enabled = True
    c_stra_suter.Enabled = c_stra_suter_def.Checked
    c_stra_quter_def.Enabled = True
    c_stra_quter.Enabled = c_stra_quter_def.Checked
    c_stra_rqdter_def.Enabled = True
    c_stra_rqdter.Enabled = c_stra_rqdter_def.Checked
    c_stra_mode1ter_def.Enabled = True
    c_stra_mode1ter.Enabled = c_stra_mode1ter_def.Checked
    c_stra_modg1ter_def.Enabled = True
    c_stra_modg1ter.Enabled = c_stra_modg1ter_def.Checked
    c_stra_conu1ter_def.Enabled = True
    c_stra_conu1ter.Enabled = c_stra_conu1ter_def.Checked
    c_stra_modeuter_def.Enabled = True
    c_stra_modeuter.Enabled = c_stra_modeuter_def.Checked
    c_stra_modguter_def.Enabled = True
    c_stra_modguter.Enabled = c_stra_modguter_def.Checked
    c_stra_gdter_def.Enabled = True
    c_stra_gdter.Enabled = c_stra_gdter_def.Checked
    c_stra_gtter_def.Enabled = True
    c_stra_gtter.Enabled = c_stra_gtter_def.Checked
    c_stra_ocrter_def.Enabled = True
    c_stra_ocrter.Enabled = c_stra_ocrter_def.Checked
    c_stra_kidter_def.Enabled = True
    c_stra_kidter.Enabled = c_stra_kidter_def.Checked
    c_stra_vester_def.Enabled = True
    c_stra_vester.Enabled = c_stra_vester_def.Checked
    c_stra_drter_def.Enabled = True
    c_stra_drter.Enabled = c_stra_drter_def.Checked
    c_stra_d50ter_def.Enabled = True
    c_stra_d50ter.Enabled = c_stra_d50ter_def.Checked
    c_stra_wlter_def.Enabled = True
    c_stra_wlter.Enabled = c_stra_wlter_def.Checked
    c_stra_wpter_def.Enabled = True
    c_stra_wpter.Enabled = c_stra_wpter_def.Checked
    c_stra_liqter_def.Enabled = True
    c_stra_liqter_si.Enabled = c_stra_liqter_def.Checked
    c_stra_liqter_no.Enabled = c_stra_liqter_def.Checked
    ' From here each property follows the same order: load the "_def" flag, recompute the field's
    ' Enabled from it, then load the value. The value is loaded even when the field ends up
    ' disabled.
    c_stra_nom.Text = m_str(riga).Nome
    c_stra_des.Text = m_str(riga).Descrizione
    c_stra_tipter_def.Checked = m_str(riga).ClasseDef
    c_stra_tipter.Enabled = c_stra_tipter_def.Checked
    ' The type field takes three values (Classe, ClasseTerreno, ClasseRoccia) rather than a single
    ' NumValore.
    c_stra_tipter.TerTipo = m_str(riga).Classe
    c_stra_tipter.TerClasseTerreno = m_str(riga).ClasseTerreno
    c_stra_tipter.TerClasseRoccia = m_str(riga).ClasseRoccia
    c_stra_coeter_def.Checked = m_str(riga).CoeDef
    c_stra_coeter.Enabled = c_stra_coeter_def.Checked
    c_stra_coeter.NumValore = m_str(riga).Coe
    c_stra_fiter_def.Checked = m_str(riga).FiDef
    c_stra_fiter.Enabled = c_stra_fiter_def.Checked
    c_stra_fiter.NumValore = m_str(riga).Fi
    c_stra_suter_def.Checked = m_str(riga).SuDef
    c_stra_suter.Enabled = c_stra_suter_def.Checked
    c_stra_suter.NumValore = m_str(riga).Su
    c_stra_quter_def.Checked = m_str(riga).QuDef
    c_stra_quter.Enabled = c_stra_quter_def.Checked
    c_stra_quter.NumValore = m_str(riga).Qu
    c_stra_rqdter_def.Checked = m_str(riga).RQDDef
    c_stra_rqdter.Enabled = c_stra_rqdter_def.Checked
    c_stra_rqdter.NumValore = m_str(riga).RQD
    c_stra_mode1ter_def.Checked = m_str(riga).ModE1Def
    c_stra_mode1ter.Enabled = c_stra_mode1ter_def.Checked
    c_stra_mode1ter.NumValore = m_str(riga).ModE1
    c_stra_modg1ter_def.Checked = m_str(riga).ModG1Def
    c_stra_modg1ter.Enabled = c_stra_modg1ter_def.Checked
    c_stra_modg1ter.NumValore = m_str(riga).ModG1
    c_stra_conu1ter_def.Checked = m_str(riga).CoefNu1Def
    c_stra_conu1ter.Enabled = c_stra_conu1ter_def.Checked
    c_stra_conu1ter.NumValore = m_str(riga).CoefNu1
    c_stra_modeuter_def.Checked = m_str(riga).ModEuDef
    c_stra_modeuter.Enabled = c_stra_modeuter_def.Checked
    c_stra_modeuter.NumValore = m_str(riga).ModEu
    c_stra_modguter_def.Checked = m_str(riga).ModGuDef
    c_stra_modguter.Enabled = c_stra_modguter_def.Checked
    c_stra_modguter.NumValore = m_str(riga).ModGu
    c_stra_gdter_def.Checked = m_str(riga).GdDef
    c_stra_gdter.Enabled = c_stra_gdter_def.Checked
    c_stra_gdter.NumValore = m_str(riga).Gd
    c_stra_gtter_def.Checked = m_str(riga).GtDef
    c_stra_gtter.Enabled = c_stra_gtter_def.Checked
    c_stra_gtter.NumValore = m_str(riga).Gt
    c_stra_ocrter_def.Checked = m_str(riga).OCRDef
    c_stra_ocrter.Enabled = c_stra_ocrter_def.Checked
    c_stra_ocrter.NumValore = m_str(riga).OCR
    c_stra_kidter_def.Checked = m_str(riga).KidDef
    c_stra_kidter.Enabled = c_stra_kidter_def.Checked
    c_stra_kidter.NumValore = m_str(riga).Kid
    c_stra_vester_def.Checked = m_str(riga).VsDef
    c_stra_vester.Enabled = c_stra_vester_def.Checked
    ' CtlStrato.Vs is in m/s; the field (Grandezza Velocita) takes the internal unit cm/s and
    ' shows it in m/s, e.g. 250 m/s is passed as 25000.
    c_stra_vester.NumValore = UMis.ConvertiVelocita(m_str(riga).Vs, UMis.UnitaVelocita.MetroAlSecondo, UMis.UnitaVelocita.CentimetroAlSecondo)
    c_stra_drter_def.Checked = m_str(riga).DrDef
    c_stra_drter.Enabled = c_stra_drter_def.Checked
    c_stra_drter.NumValore = m_str(riga).Dr
    c_stra_d50ter_def.Checked = m_str(riga).D50Def
    c_stra_d50ter.Enabled = c_stra_d50ter_def.Checked
    c_stra_d50ter.NumValore = m_str(riga).D50
    c_stra_wlter_def.Checked = m_str(riga).WlDef
    c_stra_wlter.Enabled = c_stra_wlter_def.Checked
    c_stra_wlter.NumValore = m_str(riga).Wl
    c_stra_wpter_def.Checked = m_str(riga).WpDef
    c_stra_wpter.Enabled = c_stra_wpter_def.Checked
    c_stra_wpter.NumValore = m_str(riga).Wp
    ' Liquefaction is shown as a yes/no pair, and both halves are enabled or disabled together by
    ' the one "_def" box.
    c_stra_liqter_def.Checked = m_str(riga).LiquefDef
    c_stra_liqter_si.Enabled = c_stra_liqter_def.Checked
    c_stra_liqter_no.Enabled = c_stra_liqter_def.Checked
    ' Only one of the two options is set to True here. The other is not assigned in this method.
    If m_str(riga).Liquef Then
      c_stra_liqter_si.Checked = True
    Else
      c_stra_liqter_no.Checked = True
    End If
  End Sub

  ''' <summary>
  ''' Rebuilds the drawing only while the drawing tab c_tab1 is selected. Drawing is suspended while
  ''' levels and styles are cleared and the stratigraphy is redrawn, then resumed. When ott is True
  ''' the view is also fitted to the content before resuming.
  ''' </summary>
  Private Sub CtrDisegna(ByVal ott As Boolean)
    If c_tab.SelectedTab IsNot c_tab1 Then
      Return
    End If
    c_cad.CadSospendiDisegno = True
    c_cad.CadSvuotaLivelliEStili()
    DisegnaStratigrafia(CType(c_cad, ICadDisegno))
    If ott Then
      c_cad.CadVistaOttimizza()
    End If
    c_cad.CadSospendiDisegno = False
  End Sub

  ''' <summary>
  ''' Builds the report only while the report tab c_tab2 is selected.
  ''' CreaRelazioneStratigrafia(False) may return Nothing, and then the web control is left as it
  ''' was.
  ''' </summary>
  Private Sub CtrCreaRelazioneWebCtr()
    If c_tab.SelectedTab IsNot c_tab2 Then
      Return
    End If
    Dim rel As RelRelazione = CreaRelazioneStratigrafia(False)
    If rel Is Nothing Then
      Return
    End If
    ' Navigation and drop are allowed on c_web before the report is opened in it through
    ' App.RelApriWebCtr.
    c_web.AllowNavigation = True
    c_web.AllowWebBrowserDrop = True
    App.RelApriWebCtr(rel, c_web)
  End Sub

  ''' <summary>
  ''' The change event is raised only once a layer list exists, so edits made before any data is
  ''' loaded notify no one.
  ''' </summary>
  Private Sub SegnalaDatoCambiato()
    If m_str Is Nothing Then
      Return
    End If
    RaiseEvent ISDatoCambiato(Me, EventArgs.Empty)
  End Sub

  ''' <summary>
  ''' Computes the scale passed to the drawing overload. With no layer list it returns without
  ''' drawing.
  ''' </summary>
  Private Sub DisegnaStratigrafia(ByVal dis As ICadDisegno)
    If m_str Is Nothing Then
      Return
    End If
    Dim scala As Double = 1.0
    ' For a control taller than wide, the scale is Width times total soil height divided by
    ' Height: width 200, height 400 and soil height 30 give 15. Otherwise it is 0.8 times the soil
    ' height, so 30 gives 24. The Height > 0 test keeps the division away from zero.
    If c_cad.Height > 0 AndAlso c_cad.Height > c_cad.Width Then
      scala = c_cad.Width * m_str.AltezzaTotaleTerreno() / c_cad.Height
    Else
      scala = 0.8 * m_str.AltezzaTotaleTerreno()
    End If
    ' The floor of 1.0 keeps the scale positive, so a soil height of 0 still draws at scale 1.
    scala = Math.Max(1.0, scala)
    ' In Selezione mode the overload gets -1 in place of the selected grid row. In every other
    ' mode it gets c_str.GriSelRig.
    If m_mut = Modalita.Selezione Then
      DisegnaStratigrafia(dis, scala, -1)
    Else
      DisegnaStratigrafia(dis, scala, c_str.GriSelRig)
    End If
  End Sub

End Class
