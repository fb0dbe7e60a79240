''' <summary>
''' Exercises Settings against a real SettingsTests.xml. Each test calls Fresh to delete the file,
''' so the constructor starts with no document, then saves through one instance. Several tests then
''' open a second instance on the same name, so the asserts read what was written to disk rather
''' than what stays in memory. All tests share that one file, so each depends on Fresh running
''' before its first save.
''' </summary>
Public Class SettingsTests

  ' A Settings on a new, empty SettingsTests.xml beside the library.
  Private Shared Function Fresh() As PocketXMLSettings.Settings
    File.Delete(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SettingsTests.xml"))
    Return New PocketXMLSettings.Settings("SettingsTests")
  End Function

  <Fact>
  Public Sub SavedValuesAreReadBackFromTheFileWithDefaultsForMissingOnes()
    Dim writer As PocketXMLSettings.Settings = Fresh()
    writer.SaveSettingStr("General", "Name", "first")
    ' The second save finds the existing key and overwrites its value, so the reader sees
    ' "second".
    writer.SaveSettingStr("General", "Name", "second")
    writer.SaveSettingInt("General", "Count", 42)
    writer.SaveSettingStr("General", "Text", "abc")

    Dim reader As New PocketXMLSettings.Settings("SettingsTests")
    Assert.Equal("second", reader.GetSettingStr("General", "Name", "none"))
    Assert.Equal(42, reader.GetSettingInt("General", "Count", 7))
    ' "abc" fails CInt and yields 0, not the default 7.
    Assert.Equal(0, reader.GetSettingInt("General", "Text", 7))
    Assert.Equal("none", reader.GetSettingStr("Missing", "Name", "none"))
    Assert.Equal(7, reader.GetSettingInt("General", "Missing", 7))

    ' A file given with its full path, as a device path that starts with a backslash, is kept there.
    Dim named As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Named.xml")
    File.Delete(named)
    ' Backslashes let the constructor's check find a path and keep it, instead of placing the name
    ' in the program folder.
    writer = New PocketXMLSettings.Settings("SettingsTests", named.Replace("/", "\"))
    writer.SaveSettingStr("General", "Name", "named")
    Assert.True(File.Exists(named))
  End Sub

  <Fact>
  Public Sub ListsSectionNamesAndEveryKeyOfASection()
    Dim settings As PocketXMLSettings.Settings = Fresh()
    settings.SaveSettingStr("A", "One", "1")
    settings.SaveSettingInt("A", "Two", 2)
    settings.SaveSettingStr("B", "Three", "3")

    Assert.Equal(New String() {"A", "B"}, settings.GetSectionNames())
    Dim rows(,) As String = settings.GetSettingAll("A")
    Assert.Equal(2, rows.GetLength(0))
    ' Cast walks the array row by row: (0,0), (0,1), (1,0), (1,1).
    Assert.Equal(New String() {"One", "1", "Two", "2"}, rows.Cast(Of String)())
    ' An unknown section leaves the array Nothing.
    Assert.Null(settings.GetSettingAll("C"))
  End Sub

  <Fact>
  Public Sub DeletesAKeyAndSectionsBothWaysInTheFile()
    Dim settings As PocketXMLSettings.Settings = Fresh()
    settings.SaveSettingStr("A", "One", "1")
    settings.SaveSettingStr("A", "Two", "2")
    settings.SaveSettingStr("B", "Three", "3")
    settings.SaveSettingStr("C", "Four", "4")

    settings.DeleteKey("A", "One")
    settings.DeleteKey("B", "")
    settings.DeleteSection("C")

    Dim reader As New PocketXMLSettings.Settings("SettingsTests")
    Assert.Equal(New String() {"A"}, reader.GetSectionNames())
    Assert.Equal("gone", reader.GetSettingStr("A", "One", "gone"))
    Assert.Equal("2", reader.GetSettingStr("A", "Two", "gone"))
  End Sub

End Class
