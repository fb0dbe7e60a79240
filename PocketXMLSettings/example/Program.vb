' An example of PocketXMLSettings: stores, reads, lists and deletes settings in Example.xml beside it.
Module Program

  Sub Main()
    ' Builds Example.xml in the program's folder; if no such file loads, the first save creates
    ' the root element.
    Dim settings As New PocketXMLSettings.Settings("Example")
    settings.SaveSettingStr("User", "Name", "Ann")
    settings.SaveSettingInt("User", "Age", 30)
    settings.SaveSettingStr("Window", "Colour", "Blue")
    settings.SaveSettingInt("Window", "Width", 240)
    ' Sections are created in first-save order, so a fresh file lists User, Window, Recent.
    settings.SaveSettingStr("Recent", "File", "rates.xml")

    Console.WriteLine("User/Name: " & settings.GetSettingStr("User", "Name", ""))
    Console.WriteLine("User/Age: " & settings.GetSettingInt("User", "Age", 0))
    ' Town was never saved, so the caller's default comes back.
    Console.WriteLine("User/Town (missing): " & settings.GetSettingStr("User", "Town", "(default)"))
    Console.WriteLine("Sections: " & String.Join(", ", settings.GetSectionNames()))
    Console.WriteLine("Keys of Window:")
    PrintSection(settings, "Window")

    settings.DeleteKey("User", "Age")
    PrintAll(settings, "After DeleteKey(""User"", ""Age""):")
    ' An empty key name removes the whole Window section, as DeleteSection would.
    settings.DeleteKey("Window", "")
    PrintAll(settings, "After DeleteKey(""Window"", """"):")
    settings.DeleteSection("Recent")
    ' Starting from a fresh file, the listings shrink from four keys to User/Name alone.
    PrintAll(settings, "After DeleteSection(""Recent""):")
  End Sub

  Private Sub PrintAll(ByVal settings As PocketXMLSettings.Settings, ByVal title As String)
    Console.WriteLine(title)
    For Each section As String In settings.GetSectionNames()
      PrintSection(settings, section)
    Next
  End Sub

  Private Sub PrintSection(ByVal settings As PocketXMLSettings.Settings, ByVal section As String)
    ' Column 0 holds each key's name and column 1 its value.
    Dim keys(,) As String = settings.GetSettingAll(section)
    For i As Integer = 0 To keys.GetLength(0) - 1
      Console.WriteLine("  " & section & "/" & keys(i, 0) & " = " & keys(i, 1))
    Next
  End Sub

End Module
