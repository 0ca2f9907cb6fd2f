' Dialog for choosing a terrain type, terrain class and rock class; each property reads and writes
' c_cte directly, and the OK and Cancel buttons set the result the caller receives.
#Region "Imports"
Imports MideVan
Imports MideVan.Geo
#End Region ' Imports

Public Class DlgTipoTerreno

#Region "Proprieta"
    ''' <summary>
    ''' Nothing is stored in the dialog itself, so a get returns whatever c_cte currently holds,
    ''' including the user's edits.
    ''' </summary>
    Public Property TerTipo() As TipoTerreno
        Get
            Return c_cte.TerTipo
        End Get
        Set(ByVal value As TipoTerreno)
            c_cte.TerTipo = value
        End Set
    End Property

    Public Property TerClasseTerreno() As GeoClasseTerreno
        Get
            Return c_cte.TerClasseTerreno
        End Get
        Set(ByVal value As GeoClasseTerreno)
            c_cte.TerClasseTerreno = value
        End Set
    End Property

    Public Property TerClasseRoccia() As GeoClasseRoccia
        Get
            Return c_cte.TerClasseRoccia
        End Get
        Set(ByVal value As GeoClasseRoccia)
            c_cte.TerClasseRoccia = value
        End Set
    End Property
#End Region

#Region "Eventi"
    Private Sub c_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ok.Click
        ' Setting DialogResult before Close lets the code that showed the dialog tell confirmation
        ' from cancellation.
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub c_annulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_annulla.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
#End Region

End Class
