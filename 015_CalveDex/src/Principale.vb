Imports MideVan.CampoNumero

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Principale
    Inherits System.Windows.Forms.Form

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

#Region " Definizioni Interne / Campi "
    ''' <summary>
    ''' An Integer field starts at 0 before any assignment.
    ''' </summary>
    Private m_pstep As Integer                                  ' Indice del passo visualizzato
    ' Dichiarazioni
    ''' <summary>
    ''' This form follows the same WithEvents rule as the ones above. Setting the field to Nothing
    ''' detaches its handlers.
    ''' </summary>
    Private WithEvents m_of_dte As FormVerificaSezione
#End Region
End Class
