Imports System.IO
Imports Xunit

Public Class FileInspectorTests

    <Fact>
    Public Sub TellsAnImageByContentNotByName()
        Dim Root = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "fi" & Guid.NewGuid.ToString("N"))).FullName
        Dim Tiff = Path.Combine(Root, "page.txt"), Text = Path.Combine(Root, "page.tif")
        Using Picture As New Drawing.Bitmap(8, 8)
            Picture.Save(Tiff, Drawing.Imaging.ImageFormat.Tiff)
        End Using
        File.WriteAllText(Text, "not a picture")
        Dim Inspector As New FileInspector.FileInspector
        Assert.True(Inspector.InspectFile(Tiff, False).IsImageFile)
        Assert.True(Inspector.IsImageFile)
        Assert.False(Inspector.InspectFile(Text, False).IsImageFile)
        Assert.False(Inspector.IsImageFile)
        ' An unreadable file is no image, or the error when asked for.
        Assert.False(Inspector.InspectFile(Path.Combine(Root, "gone.tif"), False).IsImageFile)
        Assert.Throws(Of FileNotFoundException)(Function() Inspector.InspectFile(Path.Combine(Root, "gone.tif"), True))
    End Sub

End Class
