' Builds an XML snapshot of a chosen folder tree and saves it to disk. The browse button or the
' saved setting supplies the path, and the sync button clears the shared document, adds the XML
' declaration and calls createRootNode. createRootNode adds the root element and hands it to the
' recursive loopNodes, which adds folder and file elements. The document is then saved, and the
' path is stored in settings whether or not the build succeeded.
Imports System.Xml
Imports System.IO

Public Class frmXML

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Reused across sync clicks; it must be emptied before each build because a document accepts
    ''' only one root element.
    ''' </summary>
    Private xmlDoc As XmlDocument = New XmlDocument()
    Private oElmntRoot As XmlElement

    ''' <summary>
    ''' The root's name is the text after the last backslash, so "C:\Data\App" gives "App" and a
    ''' trailing backslash gives an empty name.
    ''' </summary>
    Private Sub createRootNode()
        Dim strFName As String = "createRootNode"
        ' Step marker that the error message reports, showing which step failed.
        Dim f As Single = 0
        Try

            f = 1

            ' Create the root element
            oElmntRoot = xmlDoc.CreateElement("AppRoot")
            f = 2

            ' Set attribute for root node
            oElmntRoot.SetAttribute("name", Me.txtPath.Text.Substring(Me.txtPath.Text.LastIndexOf("\") + 1))
            f = 3

            ' Add root node to xmlDoc
            xmlDoc.AppendChild(oElmntRoot)

            f = 4
            ' Loops until all nodes are created
            loopNodes(oElmntRoot, Me.txtPath.Text)

        Catch ex As Exception
            MsgBox("Line " & f & " : " & strFName & " : " & ex.ToString)

        End Try
    End Sub

    ''' <summary>
    ''' Walks depth-first, recursing into each subfolder before listing files, so each parent's
    ''' folder elements come before its file elements. Errors are caught per call, so an unreadable
    ''' folder ends only its own listing, and the caller goes on with its siblings.
    ''' </summary>
    Private Sub loopNodes(ByVal oElmntParent As XmlElement, ByVal strPath As String)
        Dim strFName As String = "loopNodes"
        Dim f As Single = 0

        Dim oInfoDir As DirectoryInfo = New DirectoryInfo(strPath & "\")

        Try

            f = 1
            For Each oDir As DirectoryInfo In oInfoDir.GetDirectories
                f = 2

                ' Create folder element
                Dim oElmntFolder As XmlElement
                f = 3
                oElmntFolder = xmlDoc.CreateElement("folder")
                ' Set folder attributes
                f = 4
                oElmntFolder.SetAttribute("name", oDir.Name)

                ' Add folder to the parent node
                f = 5
                oElmntParent.AppendChild(oElmntFolder)

                f = 6
                loopNodes(oElmntFolder, strPath & "\" & oDir.Name)

            Next

            For Each oFile As FileInfo In oInfoDir.GetFiles
                ' Create the file node
                f = 8
                Dim oElmtFile As XmlElement = xmlDoc.CreateElement("file")
                ' Set the file attributes
                f = 9
                oElmtFile.SetAttribute("name", oFile.Name)
                f = 10
                ' ProductVersion comes from the file's version resource.
                Dim ver As FileVersionInfo = FileVersionInfo.GetVersionInfo(oFile.FullName)
                f = 11
                oElmtFile.SetAttribute("productversion", ver.ProductVersion)
                f = 12
                ' Invariant culture with a fixed pattern keeps the timestamp format the same under
                ' any user locale.
                oElmtFile.SetAttribute("lastwritetimeutc", oFile.LastWriteTimeUtc.ToString("MM/dd/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture))
                f = 13
                ' File length in bytes.
                oElmtFile.SetAttribute("bytesSize", CStr(oFile.Length))

                ' Add file to the parent node
                f = 14
                oElmntParent.AppendChild(oElmtFile)

            Next

        Catch ex As Exception
            MsgBox("Line " & f & " : " & strFName & " : " & ex.ToString)

        End Try

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Dispose()
    End Sub

    Private Sub btnSinc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSinc.Click
        Dim strFName As String = "btnSinc_Click"
        Dim f As Single = 0

        ' With no path nothing runs, and the settings are not saved.
        If Me.txtPath.Text = "" Then Exit Sub

        Try

            ' Clear the xmlDoc
            f = 1
            xmlDoc.RemoveAll()

            f = 2
            Me.lblStatus.Text = "Reading directory structure..."

            f = 3
            ' Create the xml version element
            xmlDoc.AppendChild(xmlDoc.CreateProcessingInstruction("xml", "version='1.0'"))

            f = 4
            ' createRootNode handles its own errors, so a partly built tree still reaches the save
            ' below.
            createRootNode()

            f = 5
            ' Save XmlDocument
            xmlDoc.Save("AVLS2006R.xml")

            f = 6
            Me.lblStatus.Text = "The XML document was created."

        Catch ex As Exception
            MsgBox("Line " & f & " : " & strFName & " : " & ex.ToString)
        Finally
            'save default path
            My.Settings.defPath = Me.txtPath.Text.Trim
            My.Settings.Save()
        End Try
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If Me.FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.txtPath.Text = Me.FolderBrowserDialog1.SelectedPath
            Me.lblStatus.Text = ""
        End If

    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        Dim updateInfo As New Hashtable
        MsgBox(fmUpdateStatus.CheckForUpdates(updateInfo))
    End Sub

    Private Sub frmXML_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.txtPath.Text = My.Settings.defPath
        Me.FolderBrowserDialog1.SelectedPath = My.Settings.defPath
    End Sub

End Class
