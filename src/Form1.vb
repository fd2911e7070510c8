Imports Microsoft.VisualBasic.FileIO
Imports System.Net

Public Class Form1
    'Application Properties
    Private ver As String = "1.03b"
    Private hl7Dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "._-hlTmp7")
    Private csSheet As String = "body: { padding: 0px; margin: 0px; background-color: white; font-family: verdana; font-size: 11px; color: black; }" & _
        "table { width: 96%; border: 1px, solid, black; }" & _
        "th { font-family: arial; font-size: 14px; letter-spacing: 1px; text-align: left; color: white; background-color: gray; padding-left: 4px; padding-right: 4px; padding-top: 2px; padding-bottom: 2px; }" & _
        "td { font-family: arial; font-size: 12px; letter-spacing: 1px; text-align: left; color: black; padding-left: 4px; padding-right: 4px; padding-top: 2px; padding-bottom: 2px; }" & _
        "ul { list-style-type: none; padding-left: 0px; margin-left: 0px; }" & _
        "li { display: inline; }" & _
        "li a { display: inline; width: 40px; height: 20px; background-color: gray; text-decoration: none; font-size: 14px; font-family: tahoma; line-height: 24px; letter-spacing: 1px; color: black; text-align: center; border: 1px solid silver; }" & _
        "li a:hover { display: inline; width: 40px; height: 20px; background-color: silver; text-decoration: none; font-size: 14px;	font-family: tahoma; line-height: 24px; letter-spacing: 1px; color: white; text-align: center; border: 1px solid silver; }" & _
        "li a:active { display: inline; width: 40px; height: 20px; background-color: gray; text-decoration: none; font-size: 14px; font-family: tahoma; line-height: 24px; letter-spacing: 1px; color: white; text-align: center; border: 1px solid silver; }"

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Delete the temporary directory (if already exists)
        If My.Computer.FileSystem.DirectoryExists(hl7Dir) Then
            My.Computer.FileSystem.DeleteDirectory(hl7Dir, UIOption.OnlyErrorDialogs, RecycleOption.DeletePermanently)
        End If

        'Set an index page (rendered in WebBrowser)
        Dim hlSTG As String = "<html><head></head><body>" & _
                              "<div align=""center"">" & _
                              "&nbsp;<br /><h1>HL7 Converter</h1><h2>By Alex Example</h2>" & _
                              "<font face=""verdana"" size=""2"">Version " & ver & "</font>" & _
                              "<br /><font face=""verdana"" size=""1"">Beta release software, use at own risk.<br />Please report bugs to alex@mail.example</font>" & _
                              "</div>" & _
                              "</body></html>"
        WebBrowser1.DocumentText = hlSTG
    End Sub

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        'Define variables
        Dim openFileDialog1 As New OpenFileDialog()
        Dim hlSTG, hlFile As String

        'Setup File Dialog
        openFileDialog1.Title = "Select a HL7 File"
        openFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)
        openFileDialog1.Filter = "HL7 Files (*.hl7)|*.hl7|All files (*.*)|*.*"
        openFileDialog1.FilterIndex = 1

        'Open File Dialog
        If openFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            'Read file
            hlFile = openFileDialog1.FileName
            hlSTG = My.Computer.FileSystem.ReadAllText(hlFile)

            'Setup variables
            Dim tmpHL7 As String = hlSTG 'set a tmp variable for reuseability

            tmpHL7 = Replace(tmpHL7, vbLf, "") 'remove all of the silly line feeds
            Dim tmpLines As String() = Split(tmpHL7, vbCr, -1, CompareMethod.Text) 'Split the segments into an array

            Dim t1 As Integer 'set a variable for counting
            Dim fld_ck As Integer 'set a variable for counting

            Dim seg_ck As Integer
            Dim strPrv() As String
            Dim rowColour As String
            Dim fileIndex As String
            Dim lineArr() As String
            Dim segArr() As String
            Dim segFiles() As String
            Dim segLinks() As String
            Dim segUbound As Integer
            Dim segLbound As Integer
            Dim fldUbound As Integer
            Dim fldLbound As Integer

            'Begin program
            'Set up loop variables
            'Lbound and Ubound are not very reliable so setting up loop variables is important
            segLbound = LBound(tmpLines)
            segUbound = UBound(tmpLines)
            ReDim lineArr(segUbound)
            ReDim segArr(segUbound)

            'Assign values to arrays
            For seg_ck = segLbound To segUbound
                strPrv = Split(tmpLines(seg_ck), "|")
                lineArr(seg_ck) = strPrv(0) 'name of segment (MSH for example)
                segArr(seg_ck) = tmpLines(seg_ck) 'whole segment
            Next seg_ck


            'Delete the rubbish first
            'Delete the temporary directory (if already exists)
            If My.Computer.FileSystem.DirectoryExists(hl7Dir) Then
                My.Computer.FileSystem.DeleteDirectory(hl7Dir, UIOption.OnlyErrorDialogs, RecycleOption.DeletePermanently)
            End If
            My.Computer.FileSystem.CreateDirectory(hl7Dir)


            'Give each line a random name
            ReDim segFiles(segUbound)
            For seg_ck = segLbound To segUbound
                If lineArr(seg_ck) = Nothing Then
                    Continue For
                End If
                segFiles(seg_ck) = "_-hC_" & lineArr(seg_ck) & CStr(seg_ck)
            Next seg_ck

            'Setup a file index
            ReDim segLinks(segUbound)
            For seg_ck = segLbound To segUbound
                If lineArr(seg_ck) = Nothing Then
                    Continue For
                End If
                segLinks(seg_ck) = "<li><a href=""" & WebUtility.HtmlEncode(hl7Dir & "\" & segFiles(seg_ck) & ".tmp") & """>" & WebUtility.HtmlEncode(lineArr(seg_ck)) & "</a></li> &nbsp; "
            Next seg_ck
            fileIndex = Join(segLinks, " ")
            rowColour = ""

            'Process the file
            For t1 = segLbound To segUbound
                If lineArr(t1) = Nothing Then
                    Continue For
                End If
                'Set variables
                Dim tArr() As String = Split(segArr(t1), "|") 'temp var

                'Need to output a tmp file for each segment
                My.Computer.FileSystem.WriteAllText(hl7Dir & "\" & segFiles(t1) & ".tmp", "<html><head><title></title></head>" & _
                                                    "<style>" & csSheet & "</style>" & _
                                                    "<body>" & _
                                                    "<div align=""center"">" & _
                                                    "<ul>" & _
                                                    vbCrLf, True)

                My.Computer.FileSystem.WriteAllText(hl7Dir & "\" & segFiles(t1) & ".tmp", fileIndex & vbCrLf, True)

                'Open the output tmp file and write to it (need to continously append as large loop)
                My.Computer.FileSystem.WriteAllText(hl7Dir & "\" & segFiles(t1) & ".tmp", "</ul><h2>" & WebUtility.HtmlEncode(tArr(0)) & " Segment</h2>" & vbCrLf, True)

                'Set up a table structure for the fields
                My.Computer.FileSystem.WriteAllText(hl7Dir & "\" & segFiles(t1) & ".tmp", "<table bgcolor=""#C2C2C2"" cellspacing=""1"" cellspacing=""2"">" & _
                                                    "<tr>" & _
                                                    "<th width=""60""><b>Field</b></th>" & _
                                                    "<th><b>Message</b></th>" & _
                                                    "</tr>" & vbCrLf, True)


                'If this is the MSH/BHS segment/header segment then...
                If tArr(0) = "MSH" Then 'might also have to try BHS and FHS.
                    'Setup I/O for MSH - this is a special case where the sequence 
                    'of that information is not preserved if an empty result is 
                    'recieved.

                    'Get a start point - MSH-1 is always field separator
                    fldLbound = LBound(tArr)
                    fldUbound = UBound(tArr)

                    'Process 
                    For fld_ck = fldLbound To fldUbound
                        If rowColour = "#FFFFFF" Then
                            rowColour = "#E1E1E1"
                        Else
                            rowColour = "#FFFFFF"
                        End If
                        'write to the table (append)
                        My.Computer.FileSystem.WriteAllText(hl7Dir & "\" & segFiles(t1) & ".tmp", "<tr bgcolor=""" &
                                                                rowColour & """><td>" & (fld_ck + 1) & "</td><td>" & WebUtility.HtmlEncode(tArr(fld_ck)) & "</td></tr>" & vbCrLf, True)
                    Next fld_ck

                    'Close table
                    My.Computer.FileSystem.WriteAllText(hl7Dir & "\" & segFiles(t1) & ".tmp", "</table></div>", True)
                Else
                    'Process ALL other Segments
                    'Get a start point - MSH-1 is always field separator, others only use
                    'delimiter(s) if present
                    fldLbound = LBound(tArr) + 1
                    fldUbound = UBound(tArr)

                    'Process
                    For fld_ck = fldLbound To fldUbound
                        If rowColour = "#FFFFFF" Then
                            rowColour = "#E1E1E1"
                        Else
                            rowColour = "#FFFFFF"
                        End If
                        'write to the table (append)
                        My.Computer.FileSystem.WriteAllText(hl7Dir & "\" & segFiles(t1) & ".tmp", "<tr bgcolor=""" &
                                                                rowColour & """><td>" & fld_ck & "</td><td>" & WebUtility.HtmlEncode(tArr(fld_ck)) & "</td></tr>" & vbCrLf, True)
                    Next fld_ck

                    'Close table
                    My.Computer.FileSystem.WriteAllText(hl7Dir & "\" & segFiles(t1) & ".tmp", "</table></div>", True)
                End If

                'Tidy up the file and close the HTML
                My.Computer.FileSystem.WriteAllText(hl7Dir & "\" & segFiles(t1) & ".tmp", "<p>&nbsp;</p></body></html>" & vbCrLf, True)

                'Blank the Table colour
                rowColour = Nothing
            Next t1

            WebBrowser1.Navigate(hl7Dir & "\" & segFiles(0) & ".tmp")
        End If
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        'Delete the temporary directory (if already exists)
        If My.Computer.FileSystem.DirectoryExists(hl7Dir) Then
            My.Computer.FileSystem.DeleteDirectory(hl7Dir, UIOption.OnlyErrorDialogs, RecycleOption.DeletePermanently)
        End If
        Application.Exit()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        'Declare variables
        Dim intResponse As MsgBoxResult
        Dim myMessage As String
        Dim myTitle As String
        Dim myIcon As String

        'Setup message text
        myMessage = "HL7 Converter by Alex Example (alex@mail.example)" & vbCrLf & _
            "Version " & ver & vbCrLf & vbCrLf & _
            "The HL7 Converter reads a HL7 message and converts it into a format that is easily readable for diagnosing any issues with fields or segments being in the wrong position."

        'Open the message box and assign
        myTitle = "A HL7 Converter"
        myIcon = MsgBoxStyle.Information
        intResponse = MsgBox(myMessage, myIcon, myTitle)
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.FormClosing
        'Delete the temporary directory (if already exists)
        If My.Computer.FileSystem.DirectoryExists(hl7Dir) Then
            My.Computer.FileSystem.DeleteDirectory(hl7Dir, UIOption.OnlyErrorDialogs, RecycleOption.DeletePermanently)
        End If
    End Sub

    Private Sub HelpToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem1.Click
        'Declare variables
        Dim intResponse As MsgBoxResult
        Dim myMessage As String
        Dim myTitle As String
        Dim myIcon As String

        'Setup message text
        myMessage = "HL7 Converter by Alex Example (alex@mail.example)" & vbCrLf & _
            "Version " & ver & vbCrLf & vbCrLf & _
            "No help available yet."

        'Open the message box and assign
        myTitle = "A HL7 Converter"
        myIcon = MsgBoxStyle.Information
        intResponse = MsgBox(myMessage, myIcon, myTitle)
    End Sub

End Class
