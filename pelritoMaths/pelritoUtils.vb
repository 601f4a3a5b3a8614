Imports System.Globalization

''' <summary>
''' Text, settings and file helpers.
''' </summary>
Public Module pelritoUtils

#Region "Text"
    ''' <summary>
    ''' The 0-based field i of s split by sSep; "" past the last field.
    ''' </summary>
    Public Function getCSVField(ByVal i As Integer, ByVal s As String, ByVal sSep As String) As String
        Dim sFields() As String = s.Split(New String() {sSep}, StringSplitOptions.None)
        If i < 0 Or i >= sFields.Length Then Return ""
        Return sFields(i)
    End Function

    Public Function getCSVFieldI(ByVal i As Integer, ByVal s As String, ByVal sSep As String) As Integer
        Return ToInt(getCSVField(i, s, sSep))
    End Function

    Public Function getCharCount(ByVal s As String, ByVal sChar As String) As Integer
        Return s.Length - s.Replace(sChar, "").Length
    End Function

    Public Function ToInt(ByVal s As String) As Integer
        Dim i As Integer
        Integer.TryParse(s, NumberStyles.Integer, CultureInfo.InvariantCulture, i)
        Return i
    End Function

    Public Function ToDouble(ByVal s As String) As Double
        Dim d As Double
        Double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, d)
        Return d
    End Function

    ''' <summary>
    ''' Reads "dd/MM/yyyy HH:mm:ss[.fff]", or "HH:mm:ss[.fff]" alone, which gives today.
    ''' </summary>
    Public Function ToDate(ByVal s As String) As Date
        Dim dt As Date
        Date.TryParseExact(s.Trim(), _aDateFormats, CultureInfo.InvariantCulture, DateTimeStyles.None, dt)
        Return dt
    End Function

    ''' <summary>
    ''' The forms ToDate reads, with 0 to 7 digits of seconds' fraction.
    ''' </summary>
    Private ReadOnly _aDateFormats As String() = (From sDay In {"dd/MM/yyyy ", ""}, iDigits In Enumerable.Range(0, 8)
                                                  Select sDay & "HH:mm:ss" & If(iDigits = 0, "", "." & New String("f"c, iDigits))).ToArray()

    ''' <summary>
    ''' The value of sField on a one-line JSON object, quoted or not; "" when absent.
    ''' </summary>
    Public Function ExtractJSONfield(ByVal sField As String, ByVal sLine As String) As String
        Dim iPos As Integer = sLine.IndexOf("""" & sField & """")
        If iPos < 0 Then Return ""
        iPos = sLine.IndexOf(":", iPos + sField.Length + 2)
        If iPos < 0 Then Return ""
        Dim sRest As String = sLine.Substring(iPos + 1).TrimStart()
        If sRest.StartsWith("""") Then
            Dim iEnd As Integer = sRest.IndexOf("""", 1)
            If iEnd < 0 Then Return ""
            Return sRest.Substring(1, iEnd - 1)
        End If
        Dim iStop As Integer = sRest.IndexOfAny(New Char() {","c, "}"c})
        If iStop < 0 Then iStop = sRest.Length
        Return sRest.Substring(0, iStop).Trim()
    End Function
#End Region

#Region "Settings"
    ''' <summary>
    ''' Settings are kept one KEY=VALUE a line.
    ''' </summary>
    Public Function GetSetting(ByVal sKey As String, ByVal sFile As String) As String
        Return GetSetting(sKey, sFile, "")
    End Function

    Public Function GetSetting(ByVal sKey As String, ByVal sFile As String, ByVal iNotFoundValue As Object) As String
        For Each s As String In ReadAllLines(sFile)
            If s.StartsWith(sKey & "=") Then Return s.Substring(sKey.Length + 1)
        Next
        Return CStr(iNotFoundValue)
    End Function

    Public Sub SetSetting(ByVal sKey As String, ByVal sValue As String, ByVal sFile As String)
        Dim aLines As List(Of String) = ReadAllLines(sFile)
        aLines.RemoveAll(Function(s) s.StartsWith(sKey & "="))
        aLines.Add(sKey & "=" & sValue)
        IO.File.WriteAllLines(sFile, aLines.ToArray())
    End Sub
#End Region

#Region "Files and folders"
    Public Function GetTempFolder() As String
        Return IO.Path.GetTempPath().TrimEnd(IO.Path.DirectorySeparatorChar)
    End Function

    Public Function GetMyDaldarixFolder() As String
        Return Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Daldarix"
    End Function

    Public Function GetMyDaldarixDesktopDataFolder() As String
        Return Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\Daldarix"
    End Function

    ''' <summary>
    ''' Counts the files matching sPattern with case ignored, as on Windows; 0 when the folder is missing.
    ''' </summary>
    Public Function GetFileCount(ByVal sFolder As String, ByVal sPattern As String) As Integer
        If Not IO.Directory.Exists(sFolder) Then Return 0
        Return IO.Directory.GetFiles(sFolder).Count(Function(s) IO.Path.GetFileName(s).ToUpper Like sPattern.ToUpper)
    End Function

    Public Function GetFileLength(ByVal sFile As String) As Long
        Return New IO.FileInfo(sFile).Length
    End Function

    Public Function ReadAllLines(ByVal sFile As String) As List(Of String)
        If Not IO.File.Exists(sFile) Then Return New List(Of String)
        Return New List(Of String)(IO.File.ReadAllLines(sFile))
    End Function

    ''' <summary>
    ''' Copies over any existing file, creating the target's folder first.
    ''' </summary>
    Public Sub CopyFile(ByVal sFrom As String, ByVal sTo As String)
        Dim iSep As Integer = sTo.LastIndexOfAny(New Char() {"\"c, "/"c})
        If iSep > 0 Then IO.Directory.CreateDirectory(sTo.Substring(0, iSep))
        IO.File.Copy(sFrom, sTo, True)
    End Sub

    ''' <summary>
    ''' Waits while the forms keep painting.
    ''' </summary>
    Public Sub pauseForSecs(ByVal dSecs As Double)
        Dim dtEnd As Date = Date.Now.AddSeconds(dSecs)
        While Date.Now < dtEnd
            Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub
#End Region
End Module
