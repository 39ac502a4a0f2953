Imports Xunit

Public Class UpdateXMLFormTests

    <Fact>
    Public Sub Start_LoadsTextsAndHeaderImagesFromResources()
        Using form As New UpdateXMLForm()
            ' Label3 and Label11 take their text from resources, so these checks fail if a
            ' resource is missing or renamed.
            Assert.StartsWith("A file in the layout used before 2024", form.Label3.Text)
            Assert.Contains("_UPDATED.xml", form.Label11.Text)
            ' Each of the four header labels must carry a resource image exactly 23 pixels tall.
            For Each header In {form.Label7, form.Label4, form.Label5, form.Label9}
                Assert.NotNull(header.Image)
                Assert.Equal(23, header.Image.Height)
            Next
        End Using
    End Sub

End Class
