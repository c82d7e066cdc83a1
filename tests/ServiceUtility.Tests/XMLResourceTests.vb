' Stores typed values in an XMLResource config inside a fresh temporary folder and reads them
' back, checking type handling, section separation, AutoSave and a damaged file. Most checks read
' through a second instance opened on the same folder, so they see what reached the file rather
' than what is held in memory. Each test uses its own GUID-named folder, so tests share no files.
Imports System.Drawing
Imports braroTo.HelperClasses

Public Class XMLResourceTests
    Private Shared Function NewConfig(ByVal Dir As String) As XMLResource
        Dim Res As New XMLResource(Dir)
        ' AutoSave is switched off before Create, so nothing reaches disk until Save is called or
        ' a test turns AutoSave back on.
        Res.AutoSave = False
        Res.Create("Config", "ServiceUtility_ConfigFile", "comment", False)
        Res.ActiveResourceName = "Config"
        Return Res
    End Function

    Private Shared Function TempDir() As String
        Dim Dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Dir)
        Return Dir
    End Function

    <Fact>
    Public Sub GetValueHandsBackTheDefaultsType()
        Dim Dir As String = TempDir()
        Dim Res As XMLResource = NewConfig(Dir)
        Res.MainNode.SetValue("View", "ToolBar", False)
        Res.MainNode.SetValue("Main", "Width", 812)
        Res.MainNode.SetValue("Colors", "ChangeItem", Color.FromArgb(149, 149, 0))
        Res.MainNode.SetValue("Save", "Name", "Spooler service")
        Res.Save()

        ' This fresh instance only sees what Save wrote to the folder.
        Dim Again As XMLResource = NewConfig(Dir)
        Assert.Equal(False, Again.MainNode.GetValue("View", "ToolBar", True))
        Assert.Equal(812, Again.MainNode.GetValue("Main", "Width", 733))
        ' Both sides are compared by ToArgb, so only the colour values count and not how each
        ' Color was built.
        Assert.Equal(Color.FromArgb(149, 149, 0).ToArgb(), CType(Again.MainNode.GetValue("Colors", "ChangeItem", Color.Black), Color).ToArgb())
        Assert.Equal("Spooler service", Again.MainNode.GetValue("Save", "Name", ""))
        ' Unknown names, and a value that is not of the default's type, give the default.
        Assert.Equal(60, Again.MainNode.GetValue("View", "Missing", 60))
        ' "Spooler service" cannot be read as an Integer, so the default 5 comes back.
        Assert.Equal(5, Again.MainNode.GetValue("Save", "Name", 5))
    End Sub

    <Fact>
    Public Sub SectionsKeepTheirOwnValues()
        Dim Res As XMLResource = NewConfig(TempDir())
        Res.MainNode.SetValue("Monitoring", "Device", True)
        Res.MainNode.SetValue("View", "Device", False)
        Assert.Equal(True, Res.MainNode.GetValue("Monitoring", "Device", False))
        Assert.Equal(False, Res.MainNode.GetValue("View", "Device", True))
    End Sub

    <Fact>
    Public Sub AutoSaveWritesAtOnceAndOnlyWhenOn()
        Dim Dir As String = TempDir()
        Dim Res As XMLResource = NewConfig(Dir)
        Res.MainNode.SetValue("StartUp", "DelayIndex", 3)
        ' AutoSave is off, so the 3 never reached the file and a new instance still gets the
        ' default 1.
        Assert.Equal(1, NewConfig(Dir).MainNode.GetValue("StartUp", "DelayIndex", 1))

        Res = NewConfig(Dir)
        Res.AutoSave = True
        Res.MainNode.SetValue("StartUp", "DelayIndex", 2)
        ' With AutoSave on, SetValue alone writes the file, with no Save call.
        Assert.Equal(2, NewConfig(Dir).MainNode.GetValue("StartUp", "DelayIndex", 1))
    End Sub

    <Fact>
    Public Sub DamagedFileGivesDefaults()
        Dim Dir As String = TempDir()
        ' The file ends mid-element and is not well-formed XML. Reading must still give the
        ' default rather than throw.
        File.WriteAllText(Path.Combine(Dir, "Config.xml"), "<ServiceUtility_ConfigFile><StartUp>")
        Dim Res As XMLResource = NewConfig(Dir)
        Assert.Equal(1, Res.MainNode.GetValue("StartUp", "DelayIndex", 1))
    End Sub
End Class
