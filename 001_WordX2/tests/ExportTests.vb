Imports System.IO.Compression
Imports System.Xml.Linq
Imports Mindjet.MindManager.Interop
Imports WordX2.Configuration
Imports WordX2.Exporting
Imports WordX2.Forms
Imports WordX2.Modules

''' <summary>
''' The export as the user runs it: a WordX map, the pane's Export button, the Save As dialog, and
''' the saved document read back.
''' </summary>
Public Class ExportTests

    ''' <summary>
    ''' WordprocessingML main namespace. Every element and attribute read from document.xml is
    ''' qualified with it; unqualified names would match nothing in the saved part.
    ''' </summary>
    Private Shared ReadOnly W As XNamespace = "http://schemas.openxmlformats.org/wordprocessingml/2006/main"

    ''' <summary>
    ''' Presses Export, saves through the Save As dialog into the host's folder and returns the
    ''' saved document's body as lines, one per non-empty block: "Style|text" for a paragraph
    ''' (with "|ind=twips" when indented), "Table|cell|cell..." for a table, each picture written
    ''' as "[picture]" where it stands. The body's blocks go into body when given.
    ''' </summary>
    Private Shared Function Export(host As AddInHost, Optional body As List(Of XElement) = Nothing) As List(Of String)
        ' A GUID in "N" format (32 hex digits, no hyphens) names the file. Repeated exports in one
        ' test, like the two passes of the options test, each get their own file, so the zip
        ' opened below is always this export's file.
        Dim output = Path.Combine(host.Folder, Guid.NewGuid().ToString("N") & ".docx")
        ' While this scope lives, the dialogs raised by the click are answered with OK and this
        ' path. The click has to happen inside it, or the Save As dialog would wait for a user.
        Using AddInHost.AnswerDialogs(DialogResult.OK, output)
            PaneDriver.Pane.btn_Export.PerformClick()
        End Using
        Dim blocks As List(Of XElement)
        ' The .docx is a zip package, and its body sits in word/document.xml. The whole part is
        ' loaded before the Using disposes the entry stream and the archive.
        Using zip = ZipFile.OpenRead(output), part = zip.GetEntry("word/document.xml").Open()
            ' Only the direct children of w:body: paragraphs, tables and the final w:sectPr. The
            ' sectPr holds no w:t, so the loop below drops it as an empty block.
            blocks = XElement.Load(part).Element(W + "body").Elements().ToList()
        End Using
        ' The null-conditional skips the copy when no list is given. Callers get every block,
        ' empty ones included, so an index into body need not match the same index into the
        ' returned lines.
        body?.AddRange(blocks)
        Dim lines As New List(Of String)
        For Each block In blocks
            ' A table gives one string per w:tc, in document order across its rows; any other
            ' block gives a single string. Each string joins its w:t values and "[picture]" for
            ' each w:drawing, in the order they stand. A run "Nearly there." followed by a drawing
            ' gives "Nearly there.[picture]".
            Dim texts = If(block.Name = W + "tbl", block.Descendants(W + "tc"), {block}).Select(Function(e) String.Concat(
                e.Descendants().Where(Function(x) x.Name = W + "t" OrElse x.Name = W + "drawing").Select(Function(x) If(x.Name = W + "t", x.Value, "[picture]")))).ToList()
            ' Tables are kept even when every cell is empty. An empty cell still adds a separator,
            ' which is why expected lines contain "||".
            If block.Name = W + "tbl" Then
                lines.Add("Table|" & String.Join("|", texts))
            ElseIf texts(0) <> "" Then
                ' The left value of the first w:ind in the paragraph. If there is no w:ind, the
                ' chain yields Nothing and no indent is written; "0" is dropped as well. With
                ' indent level 1 on Costs, this reads "360", which gives the expected "|ind=360".
                Dim indent = block.Descendants(W + "ind").FirstOrDefault()?.Attribute(W + "left").Value
                ' w:pStyle holds the style ID, such as "Heading1" without a space, not the display
                ' name. A paragraph with no pStyle gives an empty style, as in "|text".
                lines.Add(If(block.Descendants(W + "pStyle").FirstOrDefault()?.Attribute(W + "val").Value, "") & "|" & texts(0) &
                          If(indent Is Nothing OrElse indent = "0", "", "|ind=" & indent))
            End If
        Next
        Return lines
    End Function

    ''' <summary>
    ''' Makes the open map a WordX map with the pane's Templates button, and waits until the
    ''' template has been applied (which goes on after the progress form's Close is enabled).
    ''' </summary>
    Private Shared Function MakeWordXMap(doc As Document) As Document
        ' The handler clicks Apply on the Templates dialog that the button opens. Disposing at End
        ' Using stops the watch and rethrows any failure in the handler.
        Using PaneDriver.OnDialogs(Sub(f) CType(f, frmTemplates).btn_Apply.PerformClick())
            PaneDriver.Pane.btn_Templates.PerformClick()
        End Using
        ' Single fails the test if no progress form is open, or if an earlier one is still open.
        Dim progress = System.Windows.Forms.Application.OpenForms.OfType(Of frmApplyStylesProgress)().Single()
        ' WaitFor pumps messages between checks, so the worker's completion can run on the UI
        ' thread. It fails the test after 30 seconds.
        PaneDriver.WaitFor(Function() Not progress.BackgroundWorker1.IsBusy)
        ' The form is closed only after the worker is done, so the map's styles and selection are
        ' settled before the caller sets attributes.
        progress.btn_CloseApply.PerformClick()
        ' The same document is returned, so a call can wrap host.App.Open directly.
        Return doc
    End Function

    <Fact>
    Public Sub A10_ExportButtonWritesTheMapInItsStylesWithNotesAndCallout()
        ' Each test builds its own host, and disposing it at End Using ends that test's session.
        Using host As New AddInHost
            PaneDriver.ShowPane(host)
            ' The topic image is written into the map as base64 text inside its image element.
            Dim picture = Convert.ToBase64String(File.ReadAllBytes(Variables.ImageDirectory & "P1.png"))
            Dim mapFile = Path.Combine(host.Folder, "small.mmap")
            ' Plan is the central topic, with children Goals, Budget and Ship. Goals holds notes
            ' plus the subtopics Ask (a callout) and Costs. The notes' HTML is escaped because it
            ' sits inside XML text. Ship's note picture points straight at the test image folder.
            File.WriteAllText(mapFile, "<map><topic text=""Plan""><topic text=""Goals""><notes>&lt;p&gt;Why we plan.&lt;/p&gt;</notes>" &
                "<topic text=""Ask"" kind=""callout""/><topic text=""Costs""/></topic><topic text=""Budget""><image>" & picture & "</image></topic>" &
                "<topic text=""Ship""><notes>&lt;p&gt;Nearly there.&lt;img src=""" & Variables.ImageDirectory & "P1.png""/&gt;&lt;/p&gt;</notes><task complete=""95""/></topic></topic></map>")
            Dim doc = MakeWordXMap(host.App.Open(mapFile))
            Dim goals = PaneDriver.Find(doc, "Goals")
            ' Indexing a topic with the namespace gives its WordX attribute set, and "1" turns an
            ' option on.
            goals(PaneDriver.Ns).SetAttributeValue("attrTopicNotes", "1")
            goals(PaneDriver.Ns).SetAttributeValue("attrCallOuts", "1")
            ' Indent level 1 is checked below as "|ind=360" on the Costs heading.
            PaneDriver.Find(doc, "Costs")(PaneDriver.Ns).SetAttributeValue("attrWordIndentValue", "1")
            PaneDriver.Find(doc, "Budget")(PaneDriver.Ns).SetAttributeValue("attrTopicImage", "1")
            ' A task at 95 % with its icon and information, and notes whose picture lies outside
            ' the notes' image folders.
            For Each name In {"attrTopicNotes", "attrTaskInfo", "attrTaskIcons"}
                PaneDriver.Find(doc, "Ship")(PaneDriver.Ns).SetAttributeValue(name, "1")
            Next
            ' As in the options test, icon files go into the host folder's Images folder. Only
            ' 90.png is placed here, and the Complete cell below is expected to show a picture
            ' before 95%.
            Directory.CreateDirectory(Path.Combine(host.Folder, "Images"))
            File.Copy(Variables.ImageDirectory & "90.png", Path.Combine(host.Folder, "Images", "90.png"))
            ' A click on a topic; the pane then offers Export.
            goals.SelectOnly()

            Dim lines = Export(host)
            ' Only the first ten lines are compared exactly. The callout is a table of the callout
            ' caption and the topic's text. Budget's image is a Normal paragraph holding only a
            ' picture. Ship's icons form a one-cell table, and its notes keep the picture inline
            ' after the text.
            Assert.Equal({"Title|Plan", "Heading1|Goals", "Normal|Why we plan.", "Table|" & WordXSettings.Current.CalloutText & "|Ask",
                          "Heading2|Costs|ind=360", "Heading1|Budget", "Normal|[picture]", "Heading1|Ship", "Table|[picture]", "Normal|Nearly there.[picture]"}, lines.Take(10))
            ' A prefix check, because the task table goes on past the cells fixed here. Empty
            ' separators stand for cells with no text.
            Assert.StartsWith("Table|" & WordXSettings.Current.TaskInformationText & "||Priority|None|Complete|[picture]95%|", lines(10))
            ' The search starts at the last "Export session started." so that messages from
            ' earlier exports in the same log cannot satisfy the check.
            Dim log = File.ReadAllText(Diagnostics.DiagnosticLogger.LogFilePath)
            Assert.Contains("Export completed successfully.", log.Substring(log.LastIndexOf("Export session started.")))
        End Using
    End Sub

    <Fact>
    Public Sub CollectorKeepsMapOrderPutsFloatingTopicsApartAndLeavesOutTopicsNotExported()
        Using host As New AddInHost
            PaneDriver.ShowPane(host)
            ' MakeWordXMap applies the template first, so every topic has WordX attributes before
            ' the overrides below.
            Dim doc = MakeWordXMap(host.Open("example.mmap"))
            ' Budget is excluded with "0", and the floating topic Open questions is included with
            ' "1".
            PaneDriver.Find(doc, "Budget")(PaneDriver.Ns).SetAttributeValue("attrWordExportValue", "0")
            PaneDriver.Find(doc, "Open questions")(PaneDriver.Ns).SetAttributeValue("attrWordExportValue", "1")
            ' The collector is driven directly, without the pane; only the document and the two
            ' lists it fills are set.
            Dim context As New ExportContext With {.MindManagerDocument = doc, .Topics = New ArrayList, .FloatingTopics = New ArrayList}
            ' In VB, a method can only be called on a parenthesized New expression through Call.
            Call (New TopicCollector).Collect(context)
            ' Topics come in map order, without Budget. The included floating topic appears only
            ' in FloatingTopics, never in Topics.
            Assert.Equal({"Project Plan", "Goals", "First review in April", "Reduce costs", "Grow revenue", "Owner", "Documents", "Who signs off?"},
                         context.Topics.Cast(Of Topic)().Select(Function(t) t.Text))
            Assert.Equal({"Open questions"}, context.FloatingTopics.Cast(Of Topic)().Select(Function(t) t.Text))
        End Using
    End Sub

    ''' <summary>
    ''' Every map and topic option of example.mmap on, then every one off: each part is written
    ''' only when its option is on.
    ''' </summary>
    <Fact>
    Public Sub EachOptionWritesItsPartOnlyWhenOn()
        Using host As New AddInHost
            PaneDriver.ShowPane(host)
            Dim doc = MakeWordXMap(host.Open("example.mmap"))
            ' A selected topic is what lets the pane offer Export.
            PaneDriver.Find(doc, "Goals").SelectOnly()
            Dim settings = WordXSettings.Current
            Dim floating = PaneDriver.Find(doc, "Open questions")
            ' With the appendix on, this topic must come last in the document as "Heading1|Open
            ' questions".
            floating(PaneDriver.Ns).SetAttributeValue("attrWordStyleName", "Heading 1")
            floating(PaneDriver.Ns).SetAttributeValue("attrWordExportValue", "1")
            Dim cost = PaneDriver.Find(doc, "Reduce costs")
            ' The table style's ID has no space, so it is checked as "TableGrid". Indent level 2
            ' is checked as a w:tblInd of 720, which is 2 × 360, the same step as the 360 that
            ' level 1 gives in the first test.
            cost(PaneDriver.Ns).SetAttributeValue("attrTableStyleName", "Table Grid")
            cost(PaneDriver.Ns).SetAttributeValue("attrWordIndentValue", "2")
            ' The task icons, where the installer puts them.
            Directory.CreateDirectory(Path.Combine(host.Folder, "Images"))
            ' Every test image is copied, since the task and standard icons are read from the
            ' host's Images folder.
            For Each icon In Directory.GetFiles(Variables.ImageDirectory, "*.png")
                File.Copy(icon, Path.Combine(host.Folder, "Images", Path.GetFileName(icon)))
            Next
            ' Topic options go on every topic; map options are set only on the central topic, as
            ' the loop below does.
            Dim topicOptions = {"attrTopicNotes", "attrTopicImage", "attrCallOuts", "attrTaskInfo", "attrCustomProperties", "attrSpreadSheets", "attrReviewComments",
                                "attrRelationships", "attrHyperlinks", "attrTaskIcons", "attrStandardIcons", "attrRowHeaders", "attrColumnHeaders", "attrPageBreak"}
            Dim mapOptions = {"attrTitlePage", "attrTOC", "attrMapImage", "attrMapFloatingTopicAppendix", "attrMapOveridesWordStyle"}

            ' Two passes over the same map: all options on, then all off. Each pass is a fresh
            ' export with its own file.
            For Each isOn In {True, False}
                For Each topic As Topic In doc.Range(MmRange.mmRangeAllTopics)
                    For Each name In If(topic.IsCentralTopic, topicOptions.Concat(mapOptions), topicOptions)
                        topic(PaneDriver.Ns).SetAttributeValue(name, If(isOn, "1", "0"))
                    Next
                Next
                ' A new list each pass, so indices such as body(0) and body(1) refer to this
                ' export's blocks.
                Dim body As New List(Of XElement)
                Dim lines = Export(host, body)
                Dim table = "Table|"
                ' Each value is True when that part is found in the document. Title page: it comes
                ' first, has text, and is the only line naming the map. Map image: a drawing in
                ' the second block. New page: a w:sectPr anywhere but the last block, which is the
                ' body's final sectPr. Topic image: exactly two picture-only Normal lines.
                Dim parts As New Dictionary(Of String, Boolean) From {
                    {"title page", lines(0) = "Title|Project Plan" AndAlso body(0).Descendants(W + "t").Any() AndAlso lines.Where(Function(l) l.Contains("Project Plan")).Count() = 1},
                    {"contents", body.Descendants(W + "instrText").Any(Function(i) i.Value.Contains("TOC"))},
                    {"map image", body(1).Descendants(W + "drawing").Any()},
                    {"appendix", lines.Contains("Normal|Appendix: Floating Topics") AndAlso lines.Last() = "Heading1|Open questions"},
                    {"style override", body.Descendants(W + "spacing").Any(Function(s) s.Attribute(W + "before")?.Value = "20")},
                    {"new page", body.Take(body.Count - 1).Any(Function(b) b.Descendants(W + "sectPr").Any())},
                    {"notes", lines.Contains("Normal|Why the plan exists and what it should reach.")},
                    {"topic image", lines.Where(Function(l) l = "Normal|[picture]").Count() = 2},
                    {"callout", lines.Contains(table & settings.CalloutText & "|Review quarterly|First review in April")},
                    {"icons", lines.Contains("Table|[picture]|[picture]|[picture]")},
                    {"task", lines.Any(Function(l) l.StartsWith(table & settings.TaskInformationText & "||Priority|[picture]1|Complete|[picture]50%|Start Date|"))},
                    {"task table style and indent", body.Any(Function(b) b.Descendants(W + "tblStyle").Any(Function(s) s.Attribute(W + "val").Value = "TableGrid") AndAlso
                                                                         b.Descendants(W + "tblInd").Any(Function(i) i.Attribute(W + "w").Value = "720"))},
                    {"properties", lines.Contains(table & settings.CustomPropertiesText & "||Department|Finance|Cost centre|4711")},
                    {"spreadsheet with headers", lines.Contains(table & settings.SpreadsheetText & "|||||A|B|C|1|Item|Q1|Q2|2|Staff|100|120|3|Tools|20|25")},
                    {"review comments", lines.Any(Function(l) l.StartsWith(table & settings.ReviewCommentText & "|||Ann|") AndAlso l.EndsWith("|Please check the figures."))},
                    {"relationships", lines.Contains(table & settings.RelationshipText & "||pays for|Grow revenue") AndAlso
                                      lines.Contains(table & settings.RelationshipText & "||pays for|Reduce costs")},
                    {"hyperlinks", lines.Contains(table & settings.HyperlinkText & "|https://www.example.com/revenue")}}
                ' Comparing "part=value" strings means one failure message names every part that
                ' came out wrong, not just the first.
                Assert.Equal(parts.Keys.Select(Function(k) k & "=" & isOn), parts.Select(Function(p) p.Key & "=" & p.Value))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub DefaultOptionsReplaceTheTopicsOwnWhenUseDefaultsIsSet()
        Using host As New AddInHost
            ' No pane is shown here; the options are computed directly from the topic.
            Dim doc = host.Open("example.mmap")
            Dim topic = doc.CentralTopic
            ' The topic's own values and the defaults set below disagree on purpose. With
            ' useDefaults False, the result is {notes True, hyperlinks False}; with True, it is
            ' {False, True}. Both match {Not useDefaults, useDefaults}.
            topic(PaneDriver.Ns).SetAttributeValue("attrTopicNotes", "1")
            topic(PaneDriver.Ns).SetAttributeValue("attrHyperlinks", "0")
            Dim settings = WordXSettings.Current
            ' WordXSettings.Current is one shared object, so its values are saved here and
            ' restored in Finally for the tests that follow.
            Dim kept = {settings.IncludeNotesByDefault, settings.IncludeHyperlinksByDefault}
            settings.IncludeNotesByDefault = False
            settings.IncludeHyperlinksByDefault = True
            Dim context As New ExportContext With {.Settings = settings, .CentralTopic = topic}
            Try
                For Each useDefaults In {False, True}
                    settings.UseDefaultExportOptions = useDefaults
                    Dim options = TopicContentOptions.FromTopic(context, topic)
                    Assert.Equal({Not useDefaults, useDefaults}, {options.IncludeNotes, options.IncludeHyperlinks})
                Next
            Finally
                ' Restored even when an assertion fails, so later tests start from the shared
                ' settings they expect.
                settings.UseDefaultExportOptions = False
                settings.IncludeNotesByDefault = kept(0)
                settings.IncludeHyperlinksByDefault = kept(1)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub PreflightAndOutputPathListEveryProblem()
        Using host As New AddInHost
            Dim validator As New ExportPreflightValidator
            ' An almost empty context: the message must list every problem at once, not stop at
            ' the first.
            Dim message = validator.Validate(New ExportContext With {.TemplatePath = ""})
            Assert.StartsWith("The export cannot start until the following problems are resolved:", message)
            Assert.Contains("- There is no active MindManager map.", message)
            Assert.Contains("- The active map does not have an accessible central topic.", message)
            Assert.Contains("- The map does not have a Word template assigned.", message)
            ' None of the listed problems concerns Word itself.
            Assert.DoesNotContain("Microsoft Word", message)
            Dim doc = host.Open("example.mmap")
            ' An empty string means no problems. Only the document, the central topic and an
            ' existing template are needed for that.
            Assert.Equal("", validator.Validate(New ExportContext With {.MindManagerDocument = doc, .CentralTopic = doc.CentralTopic,
                                                .TemplatePath = Path.Combine(host.Folder, "WordX2 Templates", "Normal (Word 2010).dotx")}))
            ' A template path to a file that does not exist gets its own line.
            Assert.Contains("- The assigned Word template cannot be found.", validator.Validate(New ExportContext With {.TemplatePath = Path.Combine(host.Folder, "none.dotx")}))

            ' An empty path is reported as no document chosen.
            Assert.Contains("- No output document was selected.", validator.ValidateOutputPath(""))
            ' A bare name with no folder part counts as an output folder that does not exist.
            Assert.Contains("- The selected output folder does not exist.", validator.ValidateOutputPath("Doc1"))
            Assert.Contains("- The selected output folder does not exist.", validator.ValidateOutputPath(Path.Combine(host.Folder, "none", "a.docx")))
            ' Only the folder has to exist; the document itself does not exist yet.
            Assert.Equal("", validator.ValidateOutputPath(Path.Combine(host.Folder, "a.docx")))
        End Using
    End Sub

    <Fact>
    Public Sub AnExportThatFailsMidwayHidesItsProgressForm()
        Using host As New AddInHost
            PaneDriver.ShowPane(host)
            Dim doc = MakeWordXMap(host.Open("example.mmap"))
            PaneDriver.Find(doc, "Goals").SelectOnly()
            ' Word cannot save at the end: once the export has started, the chosen file is a folder.
            Dim output = Path.Combine(host.Folder, "out.docx")
            ' The progress form is kept in a non-public shared field of the Export type and reused
            ' across exports. The test reads it by reflection to watch it.
            Dim progress = CType(GetType(Export).GetField("FrmExport", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), FrmExportProgress)
            ' In a single-line If, both colon-separated statements run only when the condition
            ' holds. Once the form is showing and a file stands at the output path, that file is
            ' swapped for a folder of the same name, so Word's final save fails.
            Dim block As EventHandler = Sub() If progress.Visible AndAlso File.Exists(output) Then File.Delete(output) : Directory.CreateDirectory(output)
            ' The handler is removed in Finally because the form is shared. Left attached, it
            ' would turn later tests' output files into folders.
            AddHandler progress.VisibleChanged, block
            Try
                Using answers = AddInHost.AnswerDialogs(DialogResult.OK, output)
                    PaneDriver.Pane.btn_Export.PerformClick()
                    ' The last message answered must be the save error for this exact path.
                    Assert.StartsWith("WordX2: Word could not save " & output, answers.Seen.Last())
                End Using
            Finally
                RemoveHandler progress.VisibleChanged, block
            End Try
            ' After the failure, the progress form must not be left on screen.
            Assert.False(progress.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ExportStopsForAStyleTheTemplateLacksAndForAMapWithoutTemplate()
        Using host As New AddInHost
            PaneDriver.ShowPane(host)
            Dim doc = MakeWordXMap(host.Open("example.mmap"))
            PaneDriver.Find(doc, "Goals").SelectOnly()
            ' Both topics get a style the template lacks, which the export counts as unsupported.
            For Each missing In {"Owner", "Budget"}
                PaneDriver.Find(doc, missing)(PaneDriver.Ns).SetAttributeValue("attrWordStyleName", "No Such Style")
            Next
            ' Each dialog is taken to be a FrmMessagebox. Any other form makes CType throw, which
            ' cancels it and fails the test when the scope ends.
            Dim shown As New List(Of String)
            Using PaneDriver.OnDialogs(Sub(f)
                                           shown.Add(CType(f, FrmMessagebox).lblMessageText.Text)
                                           f.DialogResult = DialogResult.OK
                                       End Sub)
                ' The first export stops at the style check.
                PaneDriver.Pane.btn_Export.PerformClick()
                ' The template path is then pointed at a missing file, so the second export stops
                ' at the template check.
                doc.CentralTopic(PaneDriver.Ns).SetAttributeValue("attrWordTemplatePath", Path.Combine(host.Folder, "none.dotx"))
                PaneDriver.Pane.btn_Export.PerformClick()
            End Using
            ' Exactly one message per attempt: the style message first, then the template message.
            Assert.Equal(2, shown.Count)
            Assert.StartsWith("The current export configuration includes 2 topic(s) with unsupported styles", shown(0))
            Assert.StartsWith("There is not a valid Word template associated with this map.", shown(1))
            For Each missing In {"Owner", "Budget"}
                Dim topic = PaneDriver.Find(doc, missing)
                ' Each offending topic gets the red marker and is no longer exported.
                Assert.True(topic.Icons.HasCustomIcon(Variables.SWordXMapMarkerRed))
                Assert.Equal("0", PaneDriver.Attr(topic, "attrWordExportValue"))
            Next
            ' Neither stopped export left a document behind.
            Assert.Empty(Directory.GetFiles(host.Folder, "*.docx"))
        End Using
    End Sub

End Class
