' Checks that each text the ServiceUtility sources ask for through Res.GetString exists in the
' English language file. The test climbs from the test binary's folder to the folder holding
' 002_ServiceUtility. It maps each Lang_ constant in the sources to the section name it holds. It
' then scans every source line for GetString calls, splits their arguments and asks a real
' Resource for the text, passing one numbered marker per argument. Failures are collected and
' reported together at the end.
Imports System.Text.RegularExpressions
Imports braroTo.HelperClasses

Public Class LanguageFileTests
    ''' <summary>
    ''' Walks every Res.GetString call of ServiceUtility in source order, as the program makes them:
    ''' a call without a section reads the section of the call before it. Each must find its text
    ''' in the shipped Language\English.txt, with one % for each argument it passes.
    ''' </summary>
    <Fact>
    Public Sub EveryTextTheProgramAsksForIsInTheEnglishFile()
        Dim Root As String = AppDomain.CurrentDomain.BaseDirectory
        ' Climbs one folder at a time, so the test has to run from somewhere below the folder that
        ' holds 002_ServiceUtility.
        Do Until Directory.Exists(Path.Combine(Root, "002_ServiceUtility"))
            Root = Path.GetDirectoryName(Root.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Dim Src As String = Path.Combine(Root, "002_ServiceUtility", "src")
        Dim Files() As String = Directory.GetFiles(Src, "*.vb", SearchOption.AllDirectories)
        ' Ordinal sorting fixes the file order, which matters because a call without a section
        ' reads the section of the call before it.
        Array.Sort(Files, StringComparer.Ordinal)

        Dim Sections As New Dictionary(Of String, String)
        For Each F As String In Files
            For Each M As Match In Regex.Matches(File.ReadAllText(F), "(Lang_\w+) As String = ""(\w+)""")
                ' If a constant name is defined twice, the later file's value overwrites the
                ' earlier one.
                Sections(M.Groups(1).Value) = M.Groups(2).Value
            Next
        Next

        Dim Res As New Resource
        Res.ExtensionFile = ".txt"
        Res.DirPath = Path.Combine(Src, "Language")
        Res.Search()
        Res.LinkResourceFile = "English"
        Dim Faults As New List(Of String)
        For Each F As String In Files
            ' Joins " _" line continuations, so a call written over several lines is scanned as
            ' one line.
            Dim Code As String = Regex.Replace(File.ReadAllText(F), " _\r?\n", " ")
            For Each Line As String In Code.Split(ControlChars.Lf)
                If Line.Trim.StartsWith("'") Then Continue For
                For Each M As Match In Regex.Matches(Line, "\bRes\.GetString\(")
                    Dim Args As List(Of String) = SplitArguments(Line.Substring(M.Index + M.Length))
                    Dim Section As String = Nothing
                    ' A last argument that names a known Lang_ constant is the section, and it is
                    ' removed. With a single argument nothing is removed and Section stays
                    ' Nothing.
                    If Args.Count > 1 AndAlso Sections.ContainsKey(Args(Args.Count - 1)) Then
                        Section = Sections(Args(Args.Count - 1))
                        Args.RemoveAt(Args.Count - 1)
                    End If
                    Dim Id As String = Args(0).Trim(""""c)
                    Args.RemoveAt(0)
                    Dim Values As New List(Of Object)
                    ' Each remaining argument becomes a marker. For example, GetString("Id", a, b,
                    ' Lang_X) gives id Id, markers #1# and #2#, and section X.
                    For i As Integer = 1 To Args.Count
                        Values.Add("#" & i & "#")
                    Next
                    Dim Text As String = Res.GetString(Id, Values.ToArray, Section)
                    ' A leftover % means a placeholder had no argument, and a missing marker means
                    ' an argument had no %.
                    If Text = "" OrElse Text.StartsWith("<") OrElse Text.Contains("%") OrElse Not Values.TrueForAll(Function(V) Text.Contains(CStr(V))) Then
                        Faults.Add(Path.GetFileName(F) & ": " & Id & " in " & If(Section, "(previous section)") & " gives """ & Text & """")
                    End If
                Next
            Next
        Next
        Res.Close()
        Assert.Empty(Faults)
    End Sub

    ''' <summary>The top-level arguments of a call, from just after its opening parenthesis.</summary>
    Private Shared Function SplitArguments(ByVal Rest As String) As List(Of String)
        Dim Args As New List(Of String)
        Dim Depth As Integer, InString As Boolean, Start As Integer
        For i As Integer = 0 To Rest.Length - 1
            Dim C As Char = Rest(i)
            If C = """"c Then InString = Not InString
            If InString Then Continue For
            If C = "("c Then Depth += 1
            If (C = ")"c AndAlso Depth = 0) OrElse (C = ","c AndAlso Depth = 0) Then
                Args.Add(Rest.Substring(Start, i - Start).Trim)
                Start = i + 1
                If C = ")"c Then Exit For
            End If
            If C = ")"c Then Depth -= 1
        Next
        Return Args
    End Function
End Class
