''' <summary>
''' Checks how IntelligentUpdator stores upload times per document under a template name. A missing
''' file loads as empty records. A second entry for the same path with an earlier time, and an entry
''' with an empty path, are both expected to leave a single record holding the first time. Loading
''' under a different template name yields no records and a fixed default date. Earlier compares
''' whole seconds only.
''' </summary>
Public Class IntelligentUpdatorTests

    <Fact>
    Public Sub RecordsSurviveSavingAndLoadingForTheSameTemplateOnly()
        Dim file As String = Path.GetTempFileName()
        Dim records As New IntelligentUpdator()
        records.LoadFile("Basic", file & ".missing")
        records.fileName = file
        Dim uploaded As New Date(2026, 12, 1, 10, 30, 0)
        records.AddUpdateFile(uploaded, "/1.Home.doc")
        records.AddUpdateFile(uploaded.AddDays(-1), "/1.Home.doc")
        records.AddUpdateFile(uploaded, "")
        records.SaveFile()

        Dim loaded As New IntelligentUpdator()
        loaded.LoadFile("Basic", file)
        Assert.Equal(1, loaded.length)
        Assert.Equal(uploaded, loaded.GetDate("/1.Home.doc"))
        loaded.LoadFile("Other", file)
        Assert.Equal(0, loaded.length)
        Assert.Equal(New Date(1980, 1, 1), loaded.GetDate("/1.Home.doc"))
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub EarlierIgnoresFractionsOfASecond()
        Dim records As New IntelligentUpdator()
        Dim time As New Date(2026, 12, 1, 12, 0, 0)
        Assert.False(records.Earlier(time.AddMilliseconds(200), time.AddMilliseconds(900)))
        Assert.True(records.Earlier(time.AddMilliseconds(900), time.AddSeconds(1)))
        Assert.False(records.Earlier(time.AddSeconds(1), time))
    End Sub
End Class
