''' <summary>
''' On load, fills the About window's two labels with the product name and version read from this
''' form's own assembly.
''' </summary>
Public Class AboutCTU

    ''' <summary>
    '''   製品名とバージョンを表示します。
    ''' </summary>
    Private Sub AboutCTU_Load(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles MyBase.Load
        Dim info As New ApplicationServices.AssemblyInfo(GetType(AboutCTU).Assembly)
        Me.ProductName_Label.Text = info.ProductName
        Me.Version_Label.Text = "Version " & info.Version.ToString()
    End Sub

End Class
