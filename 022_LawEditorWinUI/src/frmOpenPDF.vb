' Downloads the PDF at the address given to the constructor into the Conf folder under the startup
' path, then shows that local copy in the form's browser when the form loads.
Imports LawEditor.FrameWork.Com

Public Class frmOpenPDF
    Private Property PdfUrl As String
    Private documentCompleted As Boolean = False

    Public Sub New(ByVal sendUrl As String)

        InitializeComponent()

        PdfUrl = sendUrl

        LawUtilCom.LawFormInit(Me.Controls)
    End Sub
    Private Sub frmOpenPDF_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Using WClient = New MyWebClient()

        Dim url As String = PdfUrl.Replace(ProductData.LINK_LAWMAKING_GO_KR + "/file/static/pdf/", "")

        ' Slashes are removed from what remains of the address, so "a/b" is saved as "ab.pdf".
        Dim localPath As String = Application.StartupPath + "/Conf/" + url.Replace("/", "") & ".pdf"

        WClient.DownloadFile(PdfUrl, localPath)

        WebBrowser1.Navigate(localPath)
        End Using

    End Sub


End Class
