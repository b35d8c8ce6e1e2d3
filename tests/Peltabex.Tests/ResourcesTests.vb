Imports System.ComponentModel
Imports System.Drawing
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

''' <summary>
''' The forms' .resx layouts, My.Resources and the five language files. Keys are taken from the
''' program's own source, so a key the code asks for and a file lacks fails here.
''' </summary>
Public Class ResourcesTests

    Private Shared Function SourceDir() As String
        Dim d = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While d IsNot Nothing AndAlso Not Directory.Exists(Path.Combine(d.FullName, "002_Peltabex", "src"))
            d = d.Parent
        End While
        Return Path.Combine(d.FullName, "002_Peltabex", "src")
    End Function

    Private Shared Function LanguageFile(code As String) As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Languages", code & ".ini")
    End Function

    ''' <summary>Sections with their keys and texts, read the way LoadLanguageFile reads them.</summary>
    Private Shared Function ReadLanguageFile(code As String) As List(Of String())
        Dim rows As New List(Of String())
        Dim section As String = Nothing, header As Boolean = False
        For Each line In File.ReadAllLines(LanguageFile(code), System.Text.Encoding.GetEncoding(1252))
            If line = "" OrElse line.StartsWith(";") Then Continue For
            If line.StartsWith("[") Then
                If header Then section = line.Substring(1, line.Length - 2).ToLower() Else header = True
                Continue For
            End If
            Dim eq = line.IndexOf("="c)
            Dim rest = line.Substring(eq, line.Length - eq - 1)
            rows.Add({section, line.Substring(0, eq).Trim().ToLower(), rest.Substring(rest.IndexOf("'"c) + 1)})
        Next
        Return rows
    End Function

    ''' <summary>Section -> the keys its Select Case in LoadLanguageFile handles. Strict when any
    ''' other key ends the program through ErrorMessage.</summary>
    Private Class Section
        Public Keys As New HashSet(Of String)
        Public Strict As Boolean
    End Class

    Private Shared Function HandledSections() As Dictionary(Of String, Section)
        Dim text = File.ReadAllText(Path.Combine(SourceDir(), "Mod_Languages.vb"))
        text = text.Substring(text.IndexOf("Select Case TranslateThis.ToLower"))
        text = text.Substring(0, text.IndexOf("MultipleTranslations()"))
        Dim result As New Dictionary(Of String, Section)
        Dim current As Section = Nothing
        For Each line In text.Split(ControlChars.Lf)
            Dim m = Regex.Match(line, "^( *)Case ""([^""]+)""")
            If m.Success AndAlso m.Groups(1).Length <= 24 Then
                current = New Section()
                result(m.Groups(2).Value) = current
            ElseIf m.Success Then
                current.Keys.Add(m.Groups(2).Value)
            ElseIf current IsNot Nothing AndAlso line.Contains("ErrorMessage(") Then
                current.Strict = True
            End If
        Next
        Return result
    End Function

    ''' <summary>Every key the code passes to Translate: the literals, the AddColumn step names and
    ''' the second-meter types that are translated again.</summary>
    Private Shared Function TranslatedKeys() As HashSet(Of String)
        Dim keys As New HashSet(Of String)
        For Each f In Directory.GetFiles(SourceDir(), "*.vb")
            For Each line In File.ReadAllLines(f)
                If line.TrimStart().StartsWith("'") Then Continue For
                For Each m As Match In Regex.Matches(line, "Translate\(""([^""]+)""\)")
                    keys.Add(m.Groups(1).Value.ToLower())
                Next
                For Each m As Match In Regex.Matches(line, "(?:Translation|StrSmartMeter\(19\)) = ""(\w+)""")
                    keys.Add(m.Groups(1).Value.ToLower())
                Next
            Next
        Next
        Return keys
    End Function

    ''' <summary>Fails on a key the code reads that the file lacks, on a key a form section
    ''' does not handle (either ends the program) and on a file the reader cannot finish.</summary>
    Private Shared Sub AssertComplete(code As String)
        Dim handled = HandledSections()
        Dim translated = TranslatedKeys()
        Assert.Contains("firmwaredate", translated)
        Dim rows = ReadLanguageFile(code)
        Dim present = New HashSet(Of String)(rows.Select(Function(r) r(1)))
        For Each key In translated
            Assert.True(present.Contains(key), code & ".ini lacks the key " & key)
        Next
        For Each row In rows
            Assert.True(handled.ContainsKey(row(0)), code & ".ini has an unknown section " & row(0))
            If handled(row(0)).Strict Then Assert.True(handled(row(0)).Keys.Contains(row(1)), code & ".ini: [" & row(0) & "] " & row(1) & " is not read there")
        Next
        For Each section In handled
            For Each key In section.Value.Keys
                Assert.True(rows.Any(Function(r) r(0) = section.Key AndAlso r(1) = key), code & ".ini lacks [" & section.Key & "] " & key)
            Next
        Next
        ' Translate returns the first match, and the search buttons compare their caption with
        ' it, so a key repeated in several sections must keep one text.
        For Each g In rows.GroupBy(Function(r) r(1))
            Assert.True(g.Select(Function(r) r(2)).Distinct().Count() = 1, code & ".ini gives " & g.Key & " different texts")
        Next
        ' Each file ends with its last key line.
        Dim last = File.ReadAllLines(LanguageFile(code), System.Text.Encoding.GetEncoding(1252)).Last()
        Assert.True(last.Contains("=") AndAlso Not last.StartsWith(";") AndAlso Not last.StartsWith("["), code & ".ini must end with a key line")
    End Sub

    <Fact>
    Public Sub ChoosingEachLanguageChangesTheTexts()
        Dim buttons = New Dictionary(Of String, String) From {
            {"nl", "BtnNederlands_Click"}, {"en", "BtnEnglish_Click"}, {"fr", "BtnFrench_Click"}, {"de", "BtnDeutsch_Click"}, {"ca", "BtnCatalunya_Click"}}
        Dim seen As New HashSet(Of String)
        For Each code In buttons.Keys
            ' Each file holds every key the code reads; a missing key would stop the run in a message box.
            AssertComplete(code)
            Dim chooser As New Peltabex.Frm_ChooseLanguage()
            Dim rows = ReadLanguageFile(code)
            Dim text = Function(key As String) rows.First(Function(r) r(1) = key.ToLower())(2)
            GetType(Peltabex.Frm_ChooseLanguage).GetMethod(buttons(code), BindingFlags.NonPublic Or BindingFlags.Instance) _
                .Invoke(chooser, New Object() {Nothing, EventArgs.Empty})
            Assert.Equal(code, Peltabex.mod_Declarations.CurrentLanguage)
            Dim main = Peltabex.My.MyProject.Forms.Frm_Main
            Assert.Equal(text("mnucharts"), main.MnuCharts.Text)
            Assert.Equal(text("btnaddsoladin600"), main.BtnAddSoladin600.Text)
            Assert.Equal(text("Next"), main.BtnNextPreviousPage.Text)
            Assert.Equal(text("btnsaveparameters"), Peltabex.My.MyProject.Forms.Frm_parameters.BtnSaveParameters.Text)
            ' TranslateTabPages is the last step of MultipleTranslations, whose errors are only logged.
            Assert.Equal(text("firmwareDate"), main.LblFirmwareDateLowerScreen.Text)
            seen.Add(main.MnuCharts.Text)
        Next
        Assert.Equal(5, seen.Count)
    End Sub

    ''' <summary>
    ''' A language file that ends in a blank and a comment line loads; its loading runs on a thread
    ''' of its own (with its own default forms), so a reader that never ends fails here.
    ''' </summary>
    <Fact>
    Public Sub LanguageFileEndingInBlankAndCommentLinesLoads()
        Dim Windows1252 = System.Text.Encoding.GetEncoding(1252)
        Dim Copy As String = LanguageFile("xx")
        File.WriteAllText(Copy, File.ReadAllText(LanguageFile("en"), Windows1252) & vbCrLf & vbCrLf & "; end" & vbCrLf, Windows1252)
        Try
            Dim Loader As New Threading.Thread(Sub() Peltabex.mod_Languages.LoadLanguageFile("xx", False)) With {.IsBackground = True}
            Loader.SetApartmentState(Threading.ApartmentState.STA)
            Loader.Start()
            Assert.True(Loader.Join(60000), "loading xx.ini did not end")
            Assert.Equal("xx", Peltabex.mod_Declarations.CurrentLanguage)
        Finally
            File.Delete(Copy)
            Peltabex.mod_Languages.LoadLanguageFile("en", False)
        End Try
    End Sub

    Private Shared Function FormTypes() As IEnumerable(Of Type)
        Return GetType(Peltabex.Frm_Main).Assembly.GetTypes().Where(
            Function(t) GetType(Form).IsAssignableFrom(t) AndAlso Not t.IsAbstract AndAlso t.GetConstructor(Type.EmptyTypes) IsNot Nothing)
    End Function

    Private Shared Function FromResx(rm As ComponentResourceManager, key As String) As Object
        Try
            Return rm.GetObject(key)
        Catch ex As Resources.MissingManifestResourceException
            Return Nothing
        End Try
    End Function

    Private Shared Iterator Function AllControls(parent As Control) As IEnumerable(Of Control)
        For Each c As Control In parent.Controls
            Yield c
            For Each d In AllControls(c)
                Yield d
            Next
        Next
    End Function

    Private Shared Iterator Function AllMenuItems(items As ToolStripItemCollection) As IEnumerable(Of ToolStripMenuItem)
        For Each item In items.OfType(Of ToolStripMenuItem)()
            Yield item
            For Each d In AllMenuItems(item.DropDownItems)
                Yield d
            Next
        Next
    End Function

    <Fact>
    Public Sub EveryFormBuildsItsLayoutFromItsResources()
        Assert.NotNull(Peltabex.My.Resources.Resources.Splashscreen)
        Assert.NotNull(Peltabex.My.Resources.Resources.Led_Off)
        For Each t In FormTypes()
            Using f = CType(Activator.CreateInstance(t), Form)
                Dim rm As New ComponentResourceManager(t)
                Dim placed = AllControls(f).Where(Function(c) FromResx(rm, c.Name & ".Location") IsNot Nothing).ToList()
                For Each c In placed
                    Dim room = If(TypeOf c.Parent Is Form, New Rectangle(Point.Empty, c.Parent.ClientSize), c.Parent.ClientRectangle)
                    Assert.True(c.Width > 0 AndAlso c.Height > 0 AndAlso room.Contains(c.Bounds), t.Name & "." & c.Name & " " & c.Bounds.ToString() & " lies outside " & c.Parent.Name & " " & room.ToString())
                    If TypeOf c Is Button Then Assert.False(c.Text = "", t.Name & "." & c.Name & " has no caption")
                Next
                ' Controls the resources show side by side never cover each other; containers
                ' (the panels that take turns on one spot) are left out.
                Dim shown = placed.Where(Function(c) c.Controls.Count = 0 AndAlso Not Equals(FromResx(rm, c.Name & ".Visible"), False) AndAlso Not Equals(FromResx(rm, c.Parent.Name & ".Visible"), False)).ToList()
                For Each a In shown
                    For Each b In shown
                        If a IsNot b AndAlso a.Parent Is b.Parent Then Assert.False(a.Bounds.IntersectsWith(b.Bounds), t.Name & ": " & a.Name & " overlaps " & b.Name)
                    Next
                Next
                For Each strip In AllControls(f).OfType(Of MenuStrip)()
                    For Each item In AllMenuItems(strip.Items)
                        Assert.False(item.Text = "", t.Name & "." & item.Name & " has no caption")
                    Next
                Next
            End Using
        Next
    End Sub

    <Fact>
    Public Sub FormsShowWithANewDatabaseOnTheStartPage()
        AssertComplete("en")
        Peltabex.mod_Languages.LoadLanguageFile("en", False)
        ' Startup finds the server address and the serial ports that the add forms show.
        Peltabex.My.MyProject.Forms.Frm_parameters.GetIPAddress()
        Peltabex.mod_Communication.CheckComPorts()
        Dim wasNew = Peltabex.mod_Declarations.BlNewDatabase
        Peltabex.mod_Declarations.BlNewDatabase = True
        Dim main = Peltabex.My.MyProject.Forms.Frm_Main
        main.Show()
        Application.DoEvents()
        Try
            Assert.False(main.MnuMain.Visible)
            ' The first page of the start page: five device buttons, each with its picture, inside the window.
            Dim page = {main.BtnAddSoladin600, main.BtnAddWindmaster500, main.BtnAddOK4E, main.BtnAddChint, main.BtnAddTress}
            For Each b In page
                Assert.True(b.Visible AndAlso main.ClientRectangle.Contains(b.Bounds), b.Name)
            Next
            Assert.True(main.BtnNextPreviousPage.Visible)
            For Each f As Form In {Peltabex.My.MyProject.Forms.Frm_About, Peltabex.My.MyProject.Forms.Frm_Splash,
                                   Peltabex.My.MyProject.Forms.Frm_AddChintInverter, Peltabex.My.MyProject.Forms.Frm_AddSolarEdgeInverter}
                f.Show()
                Application.DoEvents()
                Assert.True(f.Visible, f.Name)
                f.Hide()
            Next
        Finally
            main.Hide()
            Peltabex.mod_Declarations.BlNewDatabase = wasNew
        End Try
    End Sub

End Class
