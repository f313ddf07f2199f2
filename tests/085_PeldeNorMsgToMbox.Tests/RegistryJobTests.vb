''' <summary>
''' MSG to MBOX's utility jobs: a stored setting is read, its key found and deleted; a missing
''' value reads as empty.
''' </summary>
Public Class RegistryJobTests
    Private Const TestKey As String = "Software\PeldeNor\MsgToMboxTests"

    <Fact>
    Public Sub StoredSetting_IsReadFoundAndDeleted()
        Try
            Registry.CurrentUser.CreateSubKey(TestKey).SetValue("LastFolder", "/home/msg")
            Assert.Equal("/home/msg", mRegistry.ReadFromRegistry(RegistryHive.CurrentUser, TestKey, "LastFolder"))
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
