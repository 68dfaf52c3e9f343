' Reports an unhandled exception as an HTML email that includes a screenshot of the main form.
' When Outlook is installed, ForwardException logs on to the MAPI session and builds the body from
' CreateExceptionText. CreateExceptionText relies on the recursive FormatException to cover the
' inner-exception chain. ForwardException then appends the image saved by TakeScreenShot, shows
' the draft to the user and releases the COM objects. Without Outlook, it builds a System.Net.Mail
' HTML alternate view that carries the screenshot as a linked resource. cFileDescription is a
' separate holder for a file's name, date and size.
Imports Microsoft.Office.Interop
Imports System.Net.Mail

Public Class cExceptionForwarder
    Public Function ForwardException(ByVal ex As Exception) As Boolean
        If IsOutlookInstalled() Then
            Dim objApp As New Outlook.Application
            Dim objNS As Outlook.NameSpace
            Dim objMsg As Outlook._MailItem
            Dim strFilePath As String
            Dim strUser As String
            Dim strProfile As String
            Dim strSubject As String
            Dim strBody As String

            'Logon to current Outlook profile.
            objNS = objApp.GetNamespace("MAPI")
            ' Logon takes profile, password, showDialog and newSession. With no profile named and
            ' showDialog True, Outlook can prompt the user to choose one.
            objNS.Logon(Nothing, Nothing, True, True)
            'Get the current profile name.
            strProfile = objApp.DefaultProfileName
            'get current user address
            strUser = objApp.Session.CurrentUser.Address

            strSubject = "Unhandled Application Error"

            ' Only the opening tag is written here. The closing tag is appended after the optional
            ' image, so the image stays inside the document.
            strBody = "<html>" & vbCrLf & CreateExceptionText(ex)

            'Create the new message.
            objMsg = objApp.CreateItem(Outlook.OlItemType.olMailItem)
            objMsg.Subject = strSubject
            objMsg.BodyFormat = Outlook.OlBodyFormat.olFormatHTML
            objMsg.HTMLBody = strBody
            'Take a screenshot of the application.
            strFilePath = TakeScreenShot()

            'Add the screenshot to the message body.
            If strFilePath <> String.Empty Then
                If My.Computer.FileSystem.FileExists(strFilePath) Then
                    ' The image is referenced by its local temp path rather than attached to the
                    ' message.
                    objMsg.HTMLBody = objMsg.HTMLBody & "<img src=""" & strFilePath & """>"
                End If
            End If

            objMsg.HTMLBody = objMsg.HTMLBody & "</html>"
            'Display the message to the user.
            Try
                ' Display(True) is modal and blocks until the user closes the message window.
                ' Errors are swallowed so the COM cleanup below still runs.
                objMsg.Display(True)
            Catch ex1 As Exception
            End Try

            ' ReleaseComObject returns the wrapper's remaining reference count. The loop repeats
            ' until that count reaches zero or the object is no longer a COM wrapper.
            Do Until Not System.Runtime.InteropServices.Marshal.IsComObject(objMsg) OrElse System.Runtime.InteropServices.Marshal.ReleaseComObject(objMsg) <= 0
            Loop

            objMsg = Nothing
            objNS = Nothing
            objApp = Nothing
            ' Collecting and then waiting for finalizers lets the dropped wrappers for the
            ' namespace and application release their Outlook references now.
            GC.Collect()
            GC.WaitForPendingFinalizers()
        Else
            Dim av As AlternateView
            Dim lr As LinkedResource

            Dim ct As String = "text/html"
            Dim bodyStr2 As String = CreateExceptionText(ex)
            Dim path As String = TakeScreenShot()
            lr = New LinkedResource(path)
            ' The content ID is the name an HTML body would use to refer to this image through a
            ' cid: reference.
            lr.ContentId = "SCREENSHOT"
            ' Passing Nothing for the encoding leaves the choice to the library default.
            av = AlternateView.CreateAlternateViewFromString(bodyStr2, Nothing, ct)
            av.LinkedResources.Add(lr)

            Try

            Catch e As Exception
                MsgBox("Unable to send email message. Please check the SMTP details under options." & vbCrLf & vbCrLf & ex.ToString)
            End Try

        End If
    End Function

    Private Function TakeScreenShot() As String
        Try
            'Set a bitmap to the size of the application.
            Dim screenshot As Bitmap
            ' The capture covers only the rectangle of the main MDI form, in screen coordinates.
            Dim size As Rectangle = My.Forms.frmMDIMain.Bounds

            'Here we want to copy the screen shot to a bitmap.
            screenshot = New Bitmap(size.Width, size.Height)
            Dim objGraphics As Graphics = Graphics.FromImage(screenshot)

            'Copy the screenshot to the object.
            objGraphics.CopyFromScreen(My.Forms.frmMDIMain.Location, Point.Empty, size.Size)

            'Save the bitmap in the temp directory.
            Dim strFilePath As String = My.Computer.FileSystem.SpecialDirectories.Temp
            ' The file name is fixed, so each capture overwrites the previous one.
            strFilePath &= "\error.jpg"
            'Save the screenshot as a jpeg to the temp directory.
            screenshot.Save(strFilePath, System.Drawing.Imaging.ImageFormat.Jpeg)

            Return strFilePath
        Catch ex As Exception

        End Try

        ' An empty string tells the caller that no screenshot is available.
        Return String.Empty
    End Function

    Private Function CreateExceptionText(ByVal ex As Exception) As String
        Dim bodyStr2 As String = "<p>" & vbCrLf
        bodyStr2 &= "<pre>" & vbCrLf
        bodyStr2 &= "----------------------------------------------------------------" & vbCrLf
        bodyStr2 &= "An Error has occurred in " & My.Application.Info.AssemblyName & vbCrLf
        bodyStr2 &= "----------------------------------------------------------------" & vbCrLf
        bodyStr2 &= FormatException(ex) & vbCrLf
        bodyStr2 &= "</pre>" & vbCrLf
        bodyStr2 &= "</p>"
        Return bodyStr2
    End Function

    ''' <summary>
    ''' Recurses through InnerException and stops at Nothing. Each level wraps its text in its own
    ''' pre block, so an exception with one inner exception produces two nested blocks.
    ''' </summary>
    Private Function FormatException(ByVal ex As Exception) As String
        If ex Is Nothing Then
            Return ""
        End If

        Dim str As String = "<pre>" & ex.ToString() & vbCrLf
        str &= "----------------------------------------------------------------" & vbCrLf
        str &= FormatException(ex.InnerException) & vbCrLf
        str &= "</pre>"
        Return str
    End Function

End Class

''' <summary>
''' ToString returns only the file name, so lists that bind to this object display the name.
''' </summary>
Public Class cFileDescription
    Private m_FileName As String
    Private m_FileDate As Date
    Private m_FileSize As Long

    Public Property FileName() As String
        Get
            Return m_FileName
        End Get
        Set(ByVal Value As String)
            m_FileName = Value
        End Set
    End Property

    Public Property FileDate() As Date
        Get
            Return m_FileDate
        End Get
        Set(ByVal Value As Date)
            m_FileDate = Value
        End Set
    End Property

    Public Property FileSize() As Long
        Get
            Return m_FileSize
        End Get
        Set(ByVal Value As Long)
            m_FileSize = Value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return m_FileName
    End Function

End Class
