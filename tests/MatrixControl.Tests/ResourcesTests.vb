Imports System.Reflection

Public Class ResourcesTests

    <Fact>
    Public Sub MainFormLoadsItsIconAndImageList()
        ' A new Main, not the default instance, so this check runs only the constructor's resource
        ' loading.
        Using tMain As New MatrixControl.Main()
            Assert.NotNull(tMain.Icon)
            Dim tTree As TreeView = CType(tMain.Controls.Find("tvModules", True)(0), TreeView)
            ' The tree's image list holds 6 images, the key "IPRSInterface" at index 5.
            Assert.Equal(6, tTree.ImageList.Images.Count)
            Assert.Equal("IPRSInterface", tTree.ImageList.Images.Keys(5))
        End Using
    End Sub

    <Fact>
    Public Sub HtmlExportShowsTheMatrixValues()
        ' Config reads the program's default Main, whose translations Main_Load would set
        Dim tMain As MatrixControl.Main = DefaultMain()
        GetType(MatrixControl.Main).GetField("m_tTranslations", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .SetValue(tMain, MatrixControl.Translations.GetInstance(GlobalDefs.LANGUAGE_T.LANGUAGE_EN))
        ' The name set here is the one the HTML export must show in a table cell.
        tMain.CurrMatrixName = "Studio 4"
        Dim tXml As Xml.XmlDocument = Nothing, sErrMsg As String = ""
        Assert.True(MatrixControl.Config.SaveXX3XXXCurrParamsIntoXmlDoc(tXml, tMain.CurrMatrixParams, True, sErrMsg))
        Dim tXsl As New Xml.XmlDocument
        ' The XSL is kept as a string resource named XX3XXXHtmlExport in the program's
        ' MatrixControl.MatrixControl resource set.
        tXsl.LoadXml(New Resources.ResourceManager("MatrixControl.MatrixControl", GetType(MatrixControl.Main).Assembly).GetString("XX3XXXHtmlExport"))
        Dim sPath As String = IO.Path.GetTempFileName()
        ' The transform writes HTML into the temp file, which is read and deleted before the
        ' checks.
        Common.XmlTransf.ApplyXslToXml(tXml, tXsl, sPath)
        Dim sHtml As String = IO.File.ReadAllText(sPath)
        IO.File.Delete(sPath)
        Assert.Contains("<td>Studio 4</td>", sHtml)
        ' The default parameters' formatted values must reach the HTML as this exact cell.
        Assert.Contains("<td>150 Hz, Q 5, 0 dB</td>", sHtml)
    End Sub

End Class
