Partial Public Class frmAbout

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Title and version are read at load time, and Label2 keeps its designer text.
        Dim info As New AssemblyInfo
        lbl1.Text = info.Title
        Label1.Text = info.Version
    End Sub
End Class
