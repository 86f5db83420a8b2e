''' <summary>
''' Default RSS dialog: the default feeds ("agency,title;url|...") as a checked tree, one parent
''' per agency and its feeds under it. Feeds already in TreeViewMain (same group and title) start
''' checked, and so does an agency that is a group there. OK gives ResultGetSelectRSS, the feeds
''' checked that TreeViewMain does not have yet; Cancel puts every check back as it was.
''' </summary>
Public Class frmDefaultRSS
    ''' <summary>
    ''' The control's RSS tree; set by the caller before ShowDialog.
    ''' </summary>
    Public TreeViewMain As TreeView
    ''' <summary>
    ''' "group,title;url|..." of the feeds newly checked; set when OK is pressed.
    ''' </summary>
    Public ResultGetSelectRSS As String = ""
    Private dictFirstChecked As New Dictionary(Of TreeNode, Boolean)
    Private bSetCheck As Boolean = False

    Public Sub New(ByVal strDefaultRSS As String)
        InitializeComponent()
        Try
            For Each strFeed As String In strDefaultRSS.Split("|"c)
                Dim intComma As Integer = strFeed.IndexOf(",")
                If intComma > 0 Then
                    Dim strAgency As String = strFeed.Substring(0, intComma)
                    Dim strTitleUrl As String = strFeed.Substring(intComma + 1)
                    Dim intSemicolon As Integer = strTitleUrl.IndexOf(";")
                    If intSemicolon > 0 Then
                        Dim strTitle As String = strTitleUrl.Substring(0, intSemicolon)
                        Dim oParent As TreeNode
                        If TreeViewRSS.Nodes.ContainsKey(strAgency) Then
                            oParent = TreeViewRSS.Nodes.Item(strAgency)
                        Else
                            oParent = TreeViewRSS.Nodes.Add(strAgency, strAgency)
                        End If
                        If oParent.Nodes.ContainsKey(strTitle) = False Then
                            oParent.Nodes.Add(strTitle, strTitle).Tag = strTitleUrl.Substring(intSemicolon + 1)
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' True when TreeViewMain has the feed: a node named title under the group named group.
    ''' </summary>
    Private Function HasFeed(ByVal strGroup As String, ByVal strTitle As String) As Boolean
        If TreeViewMain Is Nothing OrElse TreeViewMain.Nodes.ContainsKey(strGroup) = False Then
            Return False
        End If
        Return TreeViewMain.Nodes.Item(strGroup).Nodes.ContainsKey(strTitle)
    End Function

    Private Sub frmDefaultRSS_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            bSetCheck = True
            For Each oParent As TreeNode In TreeViewRSS.Nodes
                For Each oChild As TreeNode In oParent.Nodes
                    oChild.Checked = HasFeed(oParent.Name, oChild.Name)
                    dictFirstChecked.Item(oChild) = oChild.Checked
                Next
                oParent.Checked = TreeViewMain IsNot Nothing AndAlso TreeViewMain.Nodes.ContainsKey(oParent.Name)
                dictFirstChecked.Item(oParent) = oParent.Checked
            Next
            TreeViewRSS.ExpandAll()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        Finally
            bSetCheck = False
        End Try
    End Sub

    ''' <summary>
    ''' An agency checks or unchecks all its feeds; checking a feed checks its agency. Unchecking a
    ''' feed leaves the agency checked, so its group stays.
    ''' </summary>
    Private Sub TreeViewRSS_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewRSS.AfterCheck
        If bSetCheck Then
            Exit Sub
        End If
        Try
            bSetCheck = True
            If e.Node.Parent Is Nothing Then
                For Each oChild As TreeNode In e.Node.Nodes
                    oChild.Checked = e.Node.Checked
                Next
            ElseIf e.Node.Checked Then
                e.Node.Parent.Checked = True
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        Finally
            bSetCheck = False
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            Dim strResult As String = ""
            For Each oParent As TreeNode In TreeViewRSS.Nodes
                For Each oChild As TreeNode In oParent.Nodes
                    If oChild.Checked AndAlso HasFeed(oParent.Name, oChild.Name) = False Then
                        strResult = strResult & oParent.Name & "," & oChild.Name & ";" & oChild.Tag & "|"
                    End If
                Next
            Next
            If strResult <> "" Then
                strResult = strResult.Substring(0, strResult.Length - 1)
            End If
            ResultGetSelectRSS = strResult
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Closing without OK adds nothing and puts every check back as it was on opening.
    ''' </summary>
    Private Sub frmDefaultRSS_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If Me.DialogResult <> System.Windows.Forms.DialogResult.OK Then
                ResultGetSelectRSS = ""
                bSetCheck = True
                For Each oNode As TreeNode In dictFirstChecked.Keys
                    oNode.Checked = dictFirstChecked.Item(oNode)
                Next
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        Finally
            bSetCheck = False
        End Try
    End Sub
End Class
