Public Class frmContactsTests

    <Fact>
    Public Sub WithoutTheDatabaseTheFormFailsAtTheOpen()
        IO.File.Delete(IO.Path.Combine(Application.StartupPath, "VeDa_be.mdb"))
        Dim failure = Assert.ThrowsAny(Of Exception)(Function() New frmContacts())
        Assert.Contains("ConnectionClass.Open", failure.StackTrace)
        Assert.Empty(Application.OpenForms)
    End Sub

End Class
