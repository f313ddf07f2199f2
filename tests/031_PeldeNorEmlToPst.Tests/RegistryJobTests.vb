''' <summary>
''' EML to PST's utility jobs: a setting written to the registry (the key made on the way), read
''' back, found, and deleted; a missing value reads as empty.
''' </summary>
Public Class RegistryJobTests
    Private Const TestKey As String = "Software\PeldeNor\EmlToPstTests"

    <Fact>
    Public Sub Setting_IsWrittenReadFoundAndDeleted()
        Try
            Assert.True(mRegistry.WriteToRegistry(RegistryHive.CurrentUser, TestKey, "LastFolder", "/home/mail"))
            Assert.Equal("/home/mail", mRegistry.ReadFromRegistry(RegistryHive.CurrentUser, TestKey, "LastFolder"))
            Assert.True(mRegistry.KeyExists(RegistryHive.CurrentUser, TestKey))
            Assert.True(mRegistry.DeleteKey(RegistryHive.CurrentUser, TestKey))
            Assert.False(mRegistry.KeyExists(RegistryHive.CurrentUser, TestKey))
        Finally
            Registry.CurrentUser.DeleteSubKeyTree(TestKey, False)
        End Try
    End Sub

    <Fact>
    Public Sub MissingValue_ReadsEmpty()
        Assert.Equal("", mRegistry.ReadFromRegistry(RegistryHive.CurrentUser, TestKey & "\Missing", "Nothing"))
    End Sub
End Class
