Partial Public Class wcNews
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Asks the service for the columnist list (code 070). The old pages are removed first, and the
    ''' progress bar shows until wsColumnist_ReturnValueCompleted has the answer.
    ''' </summary>
    Private Sub GetWebServiceColumnist()
        Try
            ' A count past intGetMaxRetryNumber means the retries gave up; a new ask (Home, or the
            ' Columns tab selected again) then starts a new round.
            If intGetRetryNumber > intGetMaxRetryNumber Then
                intGetRetryNumber = 0
            End If

            ClearColumnist()
            ' An empty list marks the ask as pending, so selecting the Columns tab again while it
            ' waits does not ask a second time.
            oNewsColumnist = New List(Of clsColumnist)

            lblColumnistTop.Text = "[ - ]"
            tcColumnist.Visible = False
            If lblErrorColumnist IsNot Nothing Then
                lblErrorColumnist.Visible = False
            End If
            pnlColumnistContent_Resize(pnlColumnistContent, EventArgs.Empty)
            ProgressBarColumnist.Visible = True
            ProgressBarColumnist.BringToFront()

            wsColumnist.ReturnValueAsync(m_KeyAuth, "070", UserId)
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' The answer is "title;url|title;url|...". Each columnist gets a tab page with its own browser,
    ''' and the first one is loaded. A failed call or an empty answer shows the error label and asks
    ''' again, up to intGetMaxRetryNumber times.
    ''' </summary>
    Private Sub wsColumnist_ReturnValueCompleted(sender As Object, e As wsRef.ReturnValueCompletedEventArgs) Handles wsColumnist.ReturnValueCompleted
        Try
            Dim strResult As String = ""
            Try
                ' Result throws when the call failed; that counts as an empty answer.
                strResult = e.Result
            Catch ex As Exception
                strResult = ""
            End Try
            If strResult Is Nothing Then strResult = ""

            ClearColumnist()
            oNewsColumnist = New List(Of clsColumnist)

            Dim strItems() As String = Split(strResult, "|")
            For Each strItem As String In strItems
                ' The address is after the last ";", so a title may itself contain ";".
                Dim intPos As Integer = InStrRev(strItem, ";")
                If Trim(strItem) = "" OrElse intPos <= 0 Then Continue For

                Dim pclsColumnist As New clsColumnist
                pclsColumnist.Title = Trim(Mid(strItem, 1, intPos - 1))
                pclsColumnist.Url = Trim(Mid(strItem, intPos + 1))
                If pclsColumnist.Url = "" Then Continue For

                Dim oWebBrowser As New clsExtendedWebBrowser
                oWebBrowser.Dock = DockStyle.Fill
                oWebBrowser.ScriptErrorsSuppressed = ScriptErrorsSuppressed
                ' Same handling as the insight browser: script errors are swallowed and a new
                ' window goes to the host through OpenNewWindowWithUrl.
                AddHandler oWebBrowser.Navigated, AddressOf webBrowser1_Navigated
                AddHandler oWebBrowser.NewWindowExtended, AddressOf webBrowser1_NewWindowExtended
                pclsColumnist.webBrowser = oWebBrowser

                ' The list entry must exist before its page is added, because tcColumnist_Selected
                ' reads oNewsColumnist by tab index.
                oNewsColumnist.Add(pclsColumnist)
                dictWebBrowser.Add(oWebBrowser, pclsColumnist)

                Dim oTabPage As New TabPage(pclsColumnist.Title)
                oTabPage.Controls.Add(oWebBrowser)
                tcColumnist.TabPages.Add(oTabPage)
            Next

            If oNewsColumnist.Count = 0 Then
                ShowErrorColumnist()
                Exit Sub
            End If

            intGetRetryNumber = 0
            If lblErrorColumnist IsNot Nothing Then
                lblErrorColumnist.Visible = False
            End If
            ProgressBarColumnist.Visible = False
            tcColumnist.Dock = DockStyle.Fill
            tcColumnist.Visible = True
            tcColumnist.SelectedIndex = 0
            ' Adding the first page may already have selected and loaded it.
            If oNewsColumnist.Item(0).Tag Is Nothing Then
                LoadNewsColumnist(0)
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Shows the error label in the middle of the Columns tab and asks again while retries are
    ''' left; after the last one the label stays.
    ''' </summary>
    Private Sub ShowErrorColumnist()
        Try
            ' Nothing again, so selecting the Columns tab asks anew once the retries gave up.
            oNewsColumnist = Nothing
            ProgressBarColumnist.Visible = False
            tcColumnist.Visible = False

            If lblErrorColumnist Is Nothing Then
                lblErrorColumnist = New Label
                lblErrorColumnist.AutoSize = True
                lblErrorColumnist.Font = New Font("Arial", 9.0!, FontStyle.Regular, GraphicsUnit.Point, CType(222, Byte))
                lblErrorColumnist.ForeColor = Color.Red
                lblErrorColumnist.BackColor = Color.Transparent
                pnlColumnistContent.Controls.Add(lblErrorColumnist)
            End If

            ' Counts this failure; up to intGetMaxRetryNumber of them are asked again.
            intGetRetryNumber += 1
            If intGetRetryNumber <= intGetMaxRetryNumber Then
                lblErrorColumnist.Text = "Cannot load the columnist list, retrying ..."
            Else
                lblErrorColumnist.Text = "Cannot load the columnist list. Press Home to try again."
            End If
            pnlColumnistContent_Resize(pnlColumnistContent, EventArgs.Empty)
            lblErrorColumnist.Visible = True
            lblErrorColumnist.BringToFront()

            If intGetRetryNumber <= intGetMaxRetryNumber Then
                GetWebServiceColumnist()
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Removes the columnist pages and their browsers, and empties the lists that point to them.
    ''' </summary>
    Private Sub ClearColumnist()
        Try
            ' The pages go first, while the lists still match them for tcColumnist_Selected.
            Dim oOldPages As New List(Of TabPage)
            For Each oTabPage As TabPage In tcColumnist.TabPages
                oOldPages.Add(oTabPage)
            Next
            tcColumnist.TabPages.Clear()

            For Each oWebBrowser As clsExtendedWebBrowser In dictWebBrowser.Keys
                RemoveHandler oWebBrowser.Navigated, AddressOf webBrowser1_Navigated
                RemoveHandler oWebBrowser.NewWindowExtended, AddressOf webBrowser1_NewWindowExtended
                oWebBrowser.Dispose()
            Next
            For Each oTabPage As TabPage In oOldPages
                oTabPage.Dispose()
            Next

            dictWebBrowser.Clear()
            If oNewsColumnist IsNot Nothing Then
                oNewsColumnist.Clear()
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Navigates the columnist's browser to its page, marks it loaded and shows its title.
    ''' </summary>
    Private Sub LoadNewsColumnist(ByVal index As Integer)
        Try
            Dim pclsColumnist As clsColumnist = oNewsColumnist.Item(index)

            pclsColumnist.webBrowser.ScriptErrorsSuppressed = ScriptErrorsSuppressed
            pclsColumnist.webBrowser.Stop()
            pclsColumnist.webBrowser.Navigate(pclsColumnist.Url, Nothing, Nothing, strWebBrowserHeader)
            pclsColumnist.Tag = pclsColumnist.Url

            lblColumnistTop.Text = pclsColumnist.Title
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
End Class
