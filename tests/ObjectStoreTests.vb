Public Class ObjectStoreTests
    Implements IDisposable

    Private ReadOnly _file As String = IO.Path.GetTempFileName()

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.File.Delete(_file)
    End Sub

    Private Shared Function Cards(ParamArray listenFor As String()) As List(Of MyTable1Class)
        Return listenFor.Select(Function(phrase, index) New MyTable1Class With {.ID = index + 1, .SortOrder = index + 1, .ListenFor = phrase, .Admin = True}).ToList()
    End Function

    <Fact>
    Public Sub CardsRoundTripThroughTheXmlFile()
        ObjectStore(Of List(Of MyTable1Class)).SaveDefault(Cards("open notes", "close notes"), _file)

        Dim loaded = ObjectStore(Of List(Of MyTable1Class)).LoadDefault(_file)

        Assert.Equal({"open notes", "close notes"}, loaded.Select(Function(card) card.ListenFor))
        Assert.True(loaded(1).Admin)
        Assert.Equal(2, loaded(1).SortOrder)
    End Sub

    <Fact>
    Public Sub BinaryFileRoundTrips()
        ObjectStore(Of List(Of String)).SaveWithMode(New List(Of String) From {"a", "b"}, _file, LoadMode.Binary)

        Assert.Equal({"a", "b"}, ObjectStore(Of List(Of String)).LoadWithMode(_file, LoadMode.Binary))
    End Sub

    <Fact>
    Public Sub BinaryFileOfAnotherTypeLoadsAsNothing()
        ObjectStore(Of List(Of String)).SaveWithMode(New List(Of String) From {"a"}, _file, LoadMode.Binary)

        Assert.Null(ObjectStore(Of ArrayList).LoadWithMode(_file, LoadMode.Binary))
    End Sub

    <Fact>
    Public Sub ExtraTypesLetAListOfObjectsHoldCards()
        Dim value As New List(Of Object) From {Cards("play music")(0)}

        ObjectStore(Of List(Of Object)).SaveWithTypes(value, _file, {GetType(MyTable1Class)})
        Dim loaded = ObjectStore(Of List(Of Object)).LoadWithTypes(_file, {GetType(MyTable1Class)})

        Assert.Equal("play music", Assert.IsType(Of MyTable1Class)(Assert.Single(loaded)).ListenFor)
    End Sub

    <Fact>
    Public Sub IsolatedStorageRoundTripsAndAShorterValueReplacesALongerOne()
        Using store = IO.IsolatedStorage.IsolatedStorageFile.GetUserStoreForAssembly()
            ObjectStore(Of List(Of MyTable1Class)).SaveIsolated(Cards("one", "two", "three"), "cards.xml", store)
            ObjectStore(Of List(Of MyTable1Class)).SaveIsolated(Cards("four"), "cards.xml", store)

            Dim loaded = ObjectStore(Of List(Of MyTable1Class)).LoadIsolated("cards.xml", store)

            Assert.Equal("four", Assert.Single(loaded).ListenFor)
            store.DeleteFile("cards.xml")
        End Using
    End Sub

End Class
