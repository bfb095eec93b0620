''' <summary>
''' Exercises Form1 through its own controls against real files in a private temporary folder. The
''' constructor creates that folder and points the current directory at the test output folder, so
''' relative names such as syn.xml resolve there, and Dispose closes the form and deletes the
''' folder. Tests build XSN cabinets with the gcab tool, click the form's buttons while a timer
''' accepts the modal dialogs they open, then unpack the result with gcab and compare it with the
''' expected text.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' A random name gives each test instance its own folder, because xUnit creates a new instance
    ''' for every test.
    ''' </summary>
    Private ReadOnly work As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private form As Form1

    Public Sub New()
        Directory.CreateDirectory(work)
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If form IsNot Nothing Then form.Dispose()
        ' The recursive delete also removes the cabinets and folders each test leaves behind.
        Directory.Delete(work, True)
    End Sub

    <Fact>
    Public Sub ShownFormListsThePairsOfSynXml()
        form = New Form1
        form.Show()

        ' Each entry joins type, development and production with spaces, and Assert.Equal compares
        ' the two sequences in order, so the grid must keep the document's order.
        Dim expected = XDocument.Load("syn.xml").Descendants("syn").Select(Function(s) s.@type & " " & s.@development & " " & s.@production)
        ' The new-row placeholder has no data and is skipped.
        Dim listed = form.dgType.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells("Type").Value & " " & r.Cells("DevGUID").Value & " " & r.Cells("ProdGUID").Value))
        ' Without this check, an empty syn.xml would let the comparison pass with nothing listed.
        Assert.NotEmpty(expected)
        Assert.Equal(Of String)(expected, listed)
    End Sub

    <Theory>
    <InlineData("development", "production")>
    <InlineData("production", "development")>
    Public Sub UpdateSwapsTheGuidsOfTheChosenXsnInPlace(fromAttribute As String, toAttribute As String)
        Dim pairs = XDocument.Load("syn.xml").Descendants("syn").ToList()
        ' Every syn pair yields one dataObject carrying the chosen attribute's GUID, so the two
        ' manifests differ only in their GUIDs.
        Dim manifest = Function(attribute As String) "<xsf:xDocumentClass xmlns:xsf=""http://schemas.microsoft.com/office/infopath/2003/solutionDefinition"">" &
            "<xsf:package><xsf:files><xsf:file name=""view1.xsl""/></xsf:files></xsf:package>" &
            String.Concat(pairs.Select(Function(p) "<xsf:dataObject guid=""" & p.Attribute(attribute).Value & """/>")) & "</xsf:xDocumentClass>"
        Dim source = Directory.CreateDirectory(Path.Combine(work, "source")).FullName
        File.WriteAllText(Path.Combine(source, "manifest.xsf"), manifest(fromAttribute))
        File.WriteAllText(Path.Combine(source, "view1.xsl"), "<xsl/>")
        Dim xsn = Path.Combine(work, "a form.xsn")
        ' -n stores the files without their folder, so they unpack straight into the result
        ' folder.
        Gcab("-c", "-n", xsn, Path.Combine(source, "manifest.xsf"), Path.Combine(source, "view1.xsl"))
        ' This existing Temp folder and its file must survive the update, as checked below.
        File.WriteAllText(Path.Combine(Directory.CreateDirectory(Path.Combine(work, "Temp")).FullName, "notes.txt"), "notes")

        form = New Form1
        form.Show()
        ' The production case flips the direction before opening the file.
        If fromAttribute = "production" Then form.rdProdToDev.PerformClick()
        form.OpenFileDialog1.FileName = xsn
        AnswerDialogs(Sub() form.btnResourceFile.PerformClick())
        AnswerDialogs(Sub() form.btnUpdate.PerformClick())

        ' Only these two folders may remain, so the update leaves no extra folders beside the XSN.
        Assert.Equal({"source", "Temp"}, Directory.GetDirectories(work).Select(AddressOf Path.GetFileName).OrderBy(Function(name) name))
        Assert.Equal("notes", File.ReadAllText(Path.Combine(work, "Temp", "notes.txt")))
        Dim result = Path.Combine(work, "result")
        Gcab("-x", "-C", Directory.CreateDirectory(result).FullName, xsn)
        Assert.Equal(manifest(toAttribute), File.ReadAllText(Path.Combine(result, "manifest.xsf")))
        Assert.Equal("<xsl/>", File.ReadAllText(Path.Combine(result, "view1.xsl")))
    End Sub

    <Fact>
    Public Sub UpdateLeavesAnXsnWithoutManifestAsItIs()
        Dim view = Path.Combine(work, "view1.xsl")
        File.WriteAllText(view, "<xsl/>")
        Dim xsn = Path.Combine(work, "a.xsn")
        Gcab("-c", "-n", xsn, view)
        Dim before = File.ReadAllBytes(xsn)

        form = New Form1
        form.Show()
        form.OpenFileDialog1.FileName = xsn
        AnswerDialogs(Sub() form.btnResourceFile.PerformClick())
        AnswerDialogs(Sub() form.btnUpdate.PerformClick())

        Assert.Equal(before, File.ReadAllBytes(xsn))
    End Sub

    <Fact>
    Public Sub ExtractionFailsWithoutCabSdkInTheWorkingDirectory()
        Environment.CurrentDirectory = work
        form = New Form1

        ' Assert.Throws requires exactly Exception rather than a subclass, and the message must
        ' match character for character.
        Dim thrown = Assert.Throws(Of Exception)(Function() form.ExtractFilesFromXSN(Path.Combine(work, "a.xsn"), Path.Combine(work, "Temp")))
        Assert.Equal("Could not exctract the files from xsn.", thrown.Message)
    End Sub

    ' Runs a click that opens a modal dialog, and confirms each dialog that it opens with its accept button.
    Private Sub AnswerDialogs(click As Action)
        ' A Windows Forms timer ticks on the UI thread, so it still fires every 200 ms while the
        ' modal dialog runs its own message loop.
        Using answer As New Timer With {.Interval = 200}
            AddHandler answer.Tick, Sub()
                                        ' ToList takes a snapshot because accepting a dialog
                                        ' closes it and changes OpenForms.
                                        For Each dialog In Application.OpenForms.Cast(Of Form).Where(Function(f) f IsNot form AndAlso f.AcceptButton IsNot Nothing).ToList()
                                            dialog.AcceptButton.PerformClick()
                                        Next
                                    End Sub
            answer.Start()
            click()
        End Using
    End Sub

    Private Shared Sub Gcab(ParamArray arguments As String())
        ' Each argument is quoted, so a path with spaces such as "a form.xsn" stays one argument.
        Using gcab = Process.Start(New ProcessStartInfo("gcab", String.Join(" ", arguments.Select(Function(a) """" & a & """"))) With {.UseShellExecute = False})
            gcab.WaitForExit()
            ' Any nonzero exit code fails the test.
            Assert.Equal(0, gcab.ExitCode)
        End Using
    End Sub
End Class
