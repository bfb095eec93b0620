Imports System.IO
Imports System.Xml


Public Class Form1
    Private g_TempPath As String = "c:\windows\temp"
    Private g_CabSdkBin As String = Environment.CurrentDirectory & "\CabSdk\bin"
    ''' <summary>
    ''' Field initializers run in declaration order, so g_CabSdkBin must stay above the two paths
    ''' built from it. All three depend on the working directory at the time the form is created.
    ''' </summary>
    Private g_ExtractExe As String = PathCombine(g_CabSdkBin, "extract.exe")
    Private g_MakecabExe As String = PathCombine(g_CabSdkBin, "makecab.exe")
    Private g_XsfNamespace As String = "http://schemas.microsoft.com/office/infopath/2003/solutionDefinition"
    Private dt As New DataTable

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        ExtractFilesFromXSN(txtResourceFile.Text, g_TempPath)
        Dim boolStatus As Boolean
        Dim strBufferRaw As String
        Dim strErrorInfo As String = ""

        ' Extraction must have placed manifest.xsf directly in g_TempPath.
        strBufferRaw = GetFileContents(g_TempPath & "\manifest.xsf", strErrorInfo)
        If strErrorInfo = "" Then

            For i = 0 To dt.Rows.Count - 1 Step 1
                If rdDevToProd.Checked = True Then

                    ' Rows are applied in grid order to the whole text, so a value written by one
                    ' row can be replaced again by a later row. Replace is case-sensitive. A row
                    ' whose source GUID is empty leaves the text unchanged.
                    strBufferRaw = Replace(strBufferRaw, dt.Rows(i).Item("DevGUID"), dt.Rows(i).Item("ProdGUID"))

                End If
                If rdProdToDev.Checked = True Then

                    strBufferRaw = Replace(strBufferRaw, dt.Rows(i).Item("ProdGUID"), dt.Rows(i).Item("DevGUID"))

                End If
            Next

            boolStatus = SaveTextToFile(strBufferRaw, g_TempPath & "\manifest.xsf", strErrorInfo)

            If boolStatus = True Then
                MessageBox.Show("File Saved.", "GUID Updator", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("Error saving file: " & strErrorInfo, "GUID Updator", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Else
            MessageBox.Show("Error retrieving file: " & strErrorInfo, "GUID Updator", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        If boolStatus = True Then CreateXSNFromFiles(g_TempPath, "manifest.xsf", txtResourceFile.Text)
    End Sub

    Public Function GetFileContents(ByVal FullPath As String, Optional ByRef ErrInfo As String = "") As String

        Dim strContents As String
        Dim objReader As StreamReader
        Try

            objReader = New StreamReader(FullPath)
            strContents = objReader.ReadToEnd()
            objReader.Close()
            GetFileContents = strContents
        Catch Ex As Exception

            ' On failure this returns Nothing and reports only through ErrInfo, which the caller
            ' checks for an empty string.
            ErrInfo = Ex.Message


        End Try

    End Function
    Public Function SaveTextToFile(ByVal strData As String, ByVal FullPath As String, Optional ByRef ErrInfo As String = "") As Boolean
        Dim bAns As Boolean = False
        Dim objWriter As StreamWriter
        Try
            objWriter = New StreamWriter(FullPath)
            objWriter.Write(strData)
            objWriter.Close()
            bAns = True
        Catch Ex As Exception

            ErrInfo = Ex.Message


        End Try
        Return bAns
    End Function

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' These column names must match the DataPropertyName of the grid columns and the keys read
        ' in btnUpdate_Click.
        dt.Columns.Add("Type")
        dt.Columns.Add("DevGUID")
        dt.Columns.Add("ProdGUID")

        ' syn.xml is read from the working directory, and the load throws if the file is missing.
        Dim xdoc As New XPath.XPathDocument("syn.xml")
        Dim nav As XPath.XPathNavigator
        Dim attIter As XPath.XPathNodeIterator

        nav = xdoc.CreateNavigator()
        attIter = nav.Select("/guidsyn/group/syn")

        While attIter.MoveNext
            nav = attIter.Current
            Dim row = dt.NewRow
            ' GetAttribute returns an empty string for a missing attribute, so an incomplete syn
            ' element still becomes a row.
            row("Type") = nav.GetAttribute("type", "")
            row("DevGUID") = nav.GetAttribute("development", "")
            row("ProdGUID") = nav.GetAttribute("production", "")
            dt.Rows.Add(row)
        End While
        dgType.DataSource = dt

    End Sub

    ''' <summary>
    ''' Extracts the XSN file contents to a folder.
    ''' </summary>
    ''' <param name="xsnInputPath">The XSN file path or contends</param>
    ''' <param name="outputFolder">The output folder.</param>
    ''' <returns>0 = success</returns>
    Public Function ExtractFilesFromXSN(ByVal xsnInputPath, ByVal outputFolder) As Integer

        Dim sExtractParams As String
        Dim strErrorInfo As String

        Try
            'Test to make sure makecab.exe exists
            If (System.IO.File.Exists(g_MakecabExe) = False) Then
                Throw New Exception("CABSDK not found." & _
                                    "Copy CABSDK in the application Startup Path.")


            End If

            'Build parameters for extracting
            If (outputFolder <> Nothing) Then
                ' /Y overwrites without prompting, /E extracts every file, and /L sets the target
                ' folder.
                sExtractParams = "/Y /E /L " & QuoteString(CStr(outputFolder))
            End If

            'Perform the actual extraction
            strErrorInfo = ShellExecute(QuoteString(g_ExtractExe) & " " & sExtractParams & " " & QuoteString(CStr(xsnInputPath)), True)
            If strErrorInfo <> "0" Then Throw New Exception("extract.exe did not finish in time.")

        Catch Ex As Exception
            Throw New Exception("Could not exctract the files from xsn.", Ex)
        End Try

    End Function

    ' <summary>
    ' Packages XSN file from files in the passed in folder
    ' </summary>
    ' <param name="inputFolder">The folder of the file to be packaged</param>
    ' <param name="xsfName">The .xsf file of the solution</param>
    ' <param name="xsnOutputPath">The path for the resultant .xsn file</param>
    Public Sub CreateXSNFromFiles(ByVal inputFolder As String, _
                                    ByVal xsfName As String, _
                                    ByVal xsnOutputPath As String)

        Try
            'Test to make sure makecab.exe exists
            If (System.IO.File.Exists(g_MakecabExe) = False) Then
                Throw New Exception("CABSDK not found." & _
                                      "Copy CABSDK in the application Startup Path.")


            End If

            'Create a unique cabinet name based on temp file
            Dim sCabinetName As String = System.IO.Path.GetFileNameWithoutExtension _
                                        (System.IO.Path.GetTempFileName)

            'Get the temp folder where cab gets created
            Dim sCabFolder As String = System.IO.Path.GetTempPath

            Dim sCabPath As String = PathCombine(sCabFolder, sCabinetName)

            'Create the ddf file
            Dim sDdfContent As String = ""
            ' These two settings make makecab write the cabinet to sCabPath, and the move below
            ' relies on that path.
            sDdfContent &= ".Set DiskDirectoryTemplate=" & "'" & sCabFolder & "'" & Environment.NewLine
            sDdfContent &= ".Set CabinetNameTemplate=" & "'" & sCabinetName & "'" & Environment.NewLine
            Dim xmlDom As New XmlDocument
            xmlDom.Load(PathCombine(inputFolder, xsfName))
            Dim XsfXmlNs As New XmlNamespaceManager(xmlDom.NameTable)
            XsfXmlNs.AddNamespace("xsf", g_XsfNamespace)


            ' The edited manifest is listed first, followed by every file named in its package
            ' section.
            sDdfContent &= QuoteString(PathCombine(inputFolder, xsfName)) & Environment.NewLine

            'First get the files listed in the manifest's package section
            Dim fileNodes As Xml.XmlNodeList
            fileNodes = xmlDom.SelectNodes("/xsf:xDocumentClass/xsf:package/xsf:files" _
                                            & "/xsf:file/@name", XsfXmlNs)

            For i As Integer = 0 To fileNodes.Count - 1
                sDdfContent &= QuoteString(PathCombine(inputFolder, fileNodes(i).InnerText)) & Environment.NewLine
            Next

            'Calculate the DDF path.  It should be in the temp folder
            Dim sDdfPath As String = PathCombine(sCabFolder, "makecab.ddf")

            'Save the file contents into the DDF file
            SaveToFile(sDdfContent, sDdfPath)

            'Call Makecab utility to create the cab file.
            ShellExecute(QuoteString(g_MakecabExe) & " " & "/V1 /F " & QuoteString(sDdfPath), True)

            'Delete the temp DDF file so that it does not interfere with the packaging
            System.IO.File.Delete(sDdfPath)
            'Delete the empty temp file that gave the cabinet its name
            System.IO.File.Delete(sCabPath & ".tmp")

            'Move the cab to the xsn file
            If System.IO.File.Exists(xsnOutputPath) Then
                System.IO.File.Delete(xsnOutputPath)
            End If
            ' File.Move throws if the target already exists, so the old file is deleted first.
            System.IO.File.Move(sCabPath, xsnOutputPath)

            'Delete unnecessary extra setup files generated by CAB SDK
            Dim arrSetupFiles As String() = New String() {"setup.inf", "setup.rpt"}
            Dim sFile As String
            For Each sFile In arrSetupFiles
                ' makecab leaves these files in the working directory, so the relative names are
                ' checked there.
                If System.IO.File.Exists(sFile) Then
                    System.IO.File.Delete(sFile)
                End If
            Next

            Dim objDirInfo As New System.IO.DirectoryInfo(g_TempPath)
            ' This runs only after the cabinet has been moved out, because the cabinet is built in
            ' the system temp path, not in g_TempPath. The whole folder and everything in it is
            ' removed.
            objDirInfo.Delete(True)


        Catch ex As Exception
            Throw New Exception("Could not create XSN file from files.", ex)
        End Try

    End Sub

    'Saves the data string passed in to the file path specified
    Public Function SaveToFile(ByVal data As String, _
                                ByVal filePath As String)
        ' The file is created or emptied before writing.
        System.IO.File.Create(filePath).Close()

        Dim textWriter As System.IO.TextWriter
        textWriter = New System.IO.StreamWriter(filePath)
        textWriter.Write(data)
        textWriter.Flush()
        textWriter.Close()
        textWriter = Nothing
    End Function

    Function PathCombine(ByVal dir, ByVal file) As String
        Return System.IO.Path.Combine(CStr(dir), CStr(file))
    End Function

    ''' <summary>
    ''' The quotes keep a path with spaces as a single command-line argument.
    ''' </summary>
    Function QuoteString(ByVal str As String) As String
        Return """" & str & """"
    End Function

    ' <summary>
    ' Executes the command and parameters in str using the Shell command.
    ' If execution was successful, Shell returns the task ID of the started process.
    ' <param name="flagWait">Should the execution wait for a result or not</param>
    ' If process fails to start an error is thrown.
    ' This method centralizes both creation and error handing for running the command. 
    ' </summary>
    Function ShellExecute(ByVal str As String, _
                          ByVal flagWait As Boolean) As String
        ' Every call is forced to wait, so packaging never starts before extraction has finished.
        If flagWait = False Then flagWait = True
        ' Shell waits at most 60000 ms (60 seconds). It returns 0 if the process ended in time,
        ' otherwise the process ID, which is converted here to a string.
        Return Shell(str, AppWinStyle.Hide, flagWait, 60000)
    End Function

    Private Sub btnResourceFile_Click(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) _
                                        Handles btnResourceFile.Click
        OpenFileDialog1.ShowDialog()
        ' If the first dialog is cancelled, FileName still holds the designer value
        ' "OpenFileDialog", which is not rooted, so Update stays disabled.
        If System.IO.Path.IsPathRooted(OpenFileDialog1.FileName) Then
            txtResourceFile.Text = OpenFileDialog1.FileName
            ' For example, a file at C:\Forms\a.xsn gives a new folder such as C:\Forms\Temp-x1y2z3w4.a5b as
            ' the work folder, so no folder of the user's is used or deleted. Update stays enabled only
            ' while a rooted path is chosen.
            g_TempPath = IO.Path.GetDirectoryName(OpenFileDialog1.FileName) & "\Temp-" & IO.Path.GetRandomFileName()
            btnUpdate.Enabled = True
        Else
            txtResourceFile.Text = Nothing
            btnUpdate.Enabled = False
        End If

    End Sub
End Class
