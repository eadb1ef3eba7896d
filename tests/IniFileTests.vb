''' <summary>
''' Writing an existing key rewrites its line in place with the key in lower case and leaves the
''' other lines as they were.
''' </summary>
Public Class IniFileTests

    <Fact>
    Public Sub Ini_entry_is_written_and_reported()
        Dim ini As String = Path.Combine(temp_folder(), "test.ini")
        File.WriteAllLines(ini, {"Server=alt", "drucker=hp"})

        Assert.True(Class_h.ini_schreiben(ini, "Server", "neu"))
        Assert.Equal({"server=neu", "drucker=hp"}, File.ReadAllLines(ini))
    End Sub

End Class
