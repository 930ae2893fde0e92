Imports OBLEMEX

''' <summary>
''' IniFile reads and writes a temp file that holds a comment line and a Ver key in two sections.
''' </summary>
Public Class IniFileTests
    <Fact>
    Public Sub ReadsDefaultsAndWritesWithoutLosingLines()
        Dim file As String = Path.GetTempFileName()
        IO.File.WriteAllLines(file, {"; comment", "[Settings]", "Ver=11", "SavePath=D:\x", "[Other]", "Ver=2"})
        Dim ini As New IniFile(file)
        ' Ver is read only within the named section, 11 and not Other's 2. A missing key, section
        ' or file gives the default.
        Assert.Equal(11, ini.GetInteger("Settings", "Ver", 1))
        Assert.Equal(7, ini.GetInteger("Settings", "Missing", 7))
        Assert.Equal("none", ini.GetString("Nowhere", "Ver", "none"))
        ' A rewrite keeps its line. A new key goes at the end of its section, before [Other]. A
        ' new section is appended, and the comment line survives.
        ini.WriteString("Settings", "SavePath", "E:\y")
        ini.WriteInteger("Settings", "SaveAllowed", 1)
        ini.WriteInteger("New", "Drift", -2)
        Assert.Equal({"; comment", "[Settings]", "Ver=11", "SavePath=E:\y", "SaveAllowed=1", "[Other]", "Ver=2", "[New]", "Drift=-2"}, IO.File.ReadAllLines(file))
        Assert.Equal(-2, New IniFile(file).GetInteger("New", "Drift", 0))
        Assert.Equal(3, New IniFile(file & ".missing").GetInteger("Settings", "Ver", 3))
    End Sub
End Class
