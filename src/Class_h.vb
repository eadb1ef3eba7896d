''' <summary>
''' Shared helpers for launching processes, copying to the clipboard, reading and writing key=value
''' text files, and locating the running program. Failures are reported by returning a default value
''' and storing the message in error_description rather than by throwing; callers clear the
''' property, make the call, then test it. The nested classes add no members and only inherit from
''' other helper classes.
''' </summary>
Public Class Class_h
    Public Shared error_description_value As String

    ''' <summary>
    ''' A single process-wide slot, so the last failure written by any caller wins.
    ''' </summary>
    Public Shared Property error_description As String
        Get
            Return error_description_value
        End Get
        Set(value As String)
            error_description_value = value
        End Set
    End Property

    ''' <summary>
    ''' Returns True once the program has started; it does not wait for it to finish.
    ''' </summary>
    Public Shared Function shell_run_short(xprogramm As String, xsilent As Boolean, xcaption As String) As Boolean
        Dim rückgabe As Boolean = False

        Try
            Process.Start(xprogramm)
            rückgabe = True
        Catch ex As Exception
            error_description = Err.Description
        End Try

        Return rückgabe
    End Function

    ''' <summary>
    ''' Clipboard.SetText rejects an empty string, so that case records an error and leaves the
    ''' clipboard cleared.
    ''' </summary>
    Public Shared Sub clipboard_copy_text(xtext As String)
        Try
            Clipboard.Clear()
            Clipboard.SetText(xtext)
        Catch ex As Exception
            error_description = Err.Description
        End Try
    End Sub

    ''' <summary>
    ''' Returns the exit code when waiting. On a start failure it returns the default 0 and shows a
    ''' message unless xsilent is set.
    ''' </summary>
    Public Shared Function shell_run(xprogramm As String, xarguments As String, xworkingdirectory As String, xWaitForExit As Boolean, xsilent As Boolean, xcaption As String) As Integer
        Dim rückgabe As Integer

        Try
            Dim proc As New Process
            proc.StartInfo.FileName = xprogramm
            proc.StartInfo.Arguments = xarguments
            proc.StartInfo.WorkingDirectory = xworkingdirectory

            proc.Start()
            If xWaitForExit Then proc.WaitForExit()
            ' Without waiting, the process is usually still running, reading ExitCode throws, and
            ' 0 is returned.
            Try
                rückgabe = proc.ExitCode
            Catch ex As Exception
                rückgabe = 0
            End Try

            proc.Dispose()
        Catch ex As Exception
            If Not xsilent Then MsgBox(Err.Description, MsgBoxStyle.Critical, vcaption)
            error_description = Err.Description
        End Try

        Return rückgabe
    End Function


    'ini einlesen
    Public Shared Function ini_einlesen(xdatei As String, xeintrag As String) As String
        ' Returns the first matching value, or an empty string when the file is missing or has no
        ' such entry.
        Dim rückgabe As String = ""

        Try
            Dim iniline As String

            Dim objFstream As New IO.FileStream(xdatei, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
            Dim objSR As New IO.StreamReader(objFstream, System.Text.Encoding.Default)

            xeintrag = LCase(xeintrag)

            'in datei suchen (wenn vorhande)
            Do While objSR.Peek() <> -1
                iniline = objSR.ReadLine
                ' This is a case-insensitive prefix test: with xeintrag "server", the line "Server
                ' = abc" becomes "= abc", then "abc" after the "=" and spaces are stripped.
                If LCase(Left(iniline, Len(xeintrag))) = xeintrag Then
                    iniline = Mid(iniline, Len(xeintrag) + 1)
                    iniline = Trim(iniline)
                    If Left(iniline, 1) = "=" Then iniline = Mid(iniline, 2)
                    iniline = Trim(iniline)
                    rückgabe = iniline

                    ' Both streams are closed here, because the early Return skips the closing
                    ' code below.
                    objSR.Close()
                    objFstream.Close()

                    Return rückgabe
                End If
            Loop

            objSR.Close()
            objFstream.Close()
        Catch ex As Exception

        End Try
        Return rückgabe
    End Function


    Public Shared Function programm_verzeichnis() As String
        Dim rückgabe As String = ""
        Dim programm As String = Application.ExecutablePath

        ' The result keeps everything up to and including the last backslash: "D:\a\b.exe" gives
        ' "D:\a\". A path without a backslash gives "".
        rückgabe = Left(programm, InStrRev(programm, "\"))
        Return rückgabe
    End Function

    Public Shared Function programm_datei() As String
        Dim rückgabe As String = ""

        Try
            ' Returns the executable's file name without its extension, or "" on failure.
            rückgabe = class_h_file.filename_without_extension_get(Application.ExecutablePath)
        Catch ex As Exception

        End Try
        Return rückgabe
    End Function

    ''' <summary>
    ''' Rewrites the whole file as lower-case key=value lines, replacing or adding the xeintrag
    ''' entry with xwert_neu. Lines without "=" are dropped. A repeated key keeps only its last
    ''' value, which then moves to the end.
    ''' </summary>
    Public Shared Function ini_schreiben(xdatei As String, xeintrag As String, xwert_neu As String) As Boolean
        Dim rückgabe As Boolean = False
        Dim eintrag As String = ""
        Dim objSR As IO.StreamReader = Nothing

        Try
            Dim iniline As String
            Dim objFstream As New IO.FileStream(xdatei, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
            objSR = New IO.StreamReader(objFstream, System.Text.Encoding.Default)

            xeintrag = LCase(xeintrag)
            ' The document's attributes serve as an ordered map from key to value.
            Dim xmlDoc As New System.Xml.XmlDocument()
            Dim rootNode As System.Xml.XmlNode
            Dim xmlAttribut As System.Xml.XmlNode
            Dim index As Integer

            Dim xeintragfound As Boolean = False

            rootNode = xmlDoc.CreateNode(System.Xml.XmlNodeType.Element, "ScheissXML", "")

            Do While objSR.Peek() <> -1
                iniline = objSR.ReadLine
                ' The split is at the first "=", so values may themselves contain "=".
                index = InStr(iniline, "=")
                If index > 0 Then
                    eintrag = LCase(Trim(Left(iniline, index - 1)))
                    xmlAttribut = xmlDoc.CreateNode(System.Xml.XmlNodeType.Attribute, eintrag, "")
                    If eintrag = xeintrag Then
                        eintrag = xwert_neu
                        xeintragfound = True
                    Else

                        ' Values for other keys are kept untrimmed, exactly as read.
                        eintrag = Mid(iniline, index + 1)
                    End If
                    'neu immer in kleinschrift
                    xmlAttribut.Value = eintrag
                    rootNode.Attributes.Append(xmlAttribut)
                End If
            Loop

            If Not xeintragfound Then
                xmlAttribut = xmlDoc.CreateNode(System.Xml.XmlNodeType.Attribute, xeintrag, "")
                xmlAttribut.Value = xwert_neu
                rootNode.Attributes.Append(xmlAttribut)
            End If

            xmlDoc.AppendChild(rootNode)

            objSR.Close()
            objFstream.Close()

            ' FileMode.Create truncates the file. The earlier read uses FileMode.Open, so a
            ' missing file fails there and returns False without creating one.
            objFstream = New IO.FileStream(xdatei, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.Write)
            Dim objSW As New IO.StreamWriter(objFstream, System.Text.Encoding.Default)

            For index = 0 To (xmlDoc.FirstChild.Attributes.Count() - 1)
                iniline = LCase(xmlDoc.FirstChild.Attributes(index).Name.ToString())
                iniline = iniline & "="
                iniline = iniline & LCase(xmlDoc.FirstChild.Attributes(index).InnerText.ToString())
                objSW.WriteLine(iniline)
            Next

            objSW.Close()
            objFstream.Close()
            rückgabe = True

        Catch ex As Exception
            If objSR IsNot Nothing Then objSR.Close()
            error_description = Err.Description
        End Try

        Return rückgabe
    End Function

    ''' <summary>
    ''' Each nested class inherits from the named helper, making its members reachable under
    ''' Class_h.
    ''' </summary>
    Public Class FileHelper
        Inherits class_h_file

    End Class

    Public Class printer
        Inherits Class_h_print

    End Class

    Public Class Datum
        Inherits h_datum

    End Class

    Public Class Form
        Inherits Class_h_Form

    End Class

    Public Class directory
        Inherits class_h_directory

    End Class

    Public Class internet
        Inherits Class_h_internet

    End Class

    Public Class environment
        Inherits Class_h_environment

    End Class

    Public Class LogHelper
        Inherits Class_h_log

    End Class

    Public Class DatabaseHelper
        Inherits class_h_db

    End Class

End Class
