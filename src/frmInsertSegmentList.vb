''' <summary>
''' Collects the settings for inserting a cam path's segment list into a Solid Edge drawing, either
''' as a table or as text. On load, the dialog is placed relative to the main window and the active
''' CAD document is checked. Only a drawing enables the create button and fills the list of linked
''' part files. The "get current" handler copies values from the active path into the controls. The
''' create handler passes every control's value to InsertAnnotations.
''' </summary>
Public Class frmInsertSegmentList

    Private Sub SplitContainer1_Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles SplitContainer1.Panel1.Paint

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Setting DialogResult lets a caller that used ShowDialog see the cancel.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmInsertSegmentList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ptFormLoc As Point

        'offset the dialog from the main window's upper left corner
        ptFormLoc.X = 50 + frmBraleNex.Location.X
        ' For example, a main window at (100, 200) puts this dialog at (150, 250).
        ptFormLoc.Y = 50 + frmBraleNex.Location.Y

        Me.Location = ptFormLoc
        RefreshList()
        cboListOptions.Items.Clear()
        cboListOptions.Items.Add("Insert a profile list as a table into a drawing.")
        cboListOptions.Items.Add("Insert a profile list as text into a drawing.")
        ' Index 0 means table and index 1 means text, which is how the create handler reads it.
        cboListOptions.SelectedIndex = 0
    End Sub

    Private Sub ReadDrawingDoc()

    End Sub

    ''' <summary>
    ''' Shows the type of the active CAD document and the part files a drawing refers to. A table
    ''' can be created only into a drawing.
    ''' </summary>
    Private Sub RefreshList()
        ' If no CAD object comes back, objDoc stays Nothing, both TypeOf tests fail, the button is
        ' disabled and the label shows "????".
        Dim objCAD As Object = GetCAD(True, False)
        Dim objDoc As Object = Nothing
        If objCAD IsNot Nothing Then objDoc = objCAD.ActiveDocument
        btnCreateTable.Enabled = TypeOf objDoc Is SolidEdgeDraft.DraftDocument
        lblActiveCADDocType.Text = "The active CAD document is a " & If(btnCreateTable.Enabled, "drawing", If(TypeOf objDoc Is SolidEdgePart.PartDocument, "part", "????")) & " file"
        cboPartList.Items.Clear()
        If btnCreateTable.Enabled Then
            For Each objLink As Object In objDoc.ModelLinks
                cboPartList.Items.Add(objLink.FileName)
            Next objLink
        End If
    End Sub


    Private Sub btnGetCurrent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetCurrent.Click
        Dim objActivePath As CamPath


        objActivePath = Default1.objActivePath
        If Not (objActivePath Is Nothing) Then
            ' Arm angles are turned on only for an oscillating follower.
            If objActivePath.Follower_Type = FollowerType.Oscillating Then
                chkArmAngles.Checked = True
            Else
                chkArmAngles.Checked = False
            End If
            ' With zero segments, only the arm-angle box is updated.
            If objActivePath.Number_of_Segments > 0 Then
                numNumberOfSegments.Value = objActivePath.Number_of_Segments
                ' The path number is the 1-based position of the first path in the component whose
                ' name matches. If none matches, the old value stays.
                Dim pnNumber As Int16 = 1
                For Each objPath As CamPath In objActiveComponent.colpaths
                    If objPath.Name_Path = objActivePath.Name_Path Then
                        numPathNumber.Value = pnNumber
                        Exit For
                    End If
                    pnNumber = pnNumber + 1
                Next
                ' Both boxes are cleared and then set if any segment has that motion type.
                chkIncludeConstant.Checked = False
                chkIncludeTerminal.Checked = False
                For Each seg As CamPathSegment In objActivePath.colSegments
                    If seg.enmMotionType = SegmentType.Constant_Velocity Then
                        chkIncludeConstant.Checked = True
                    End If
                    If seg.enmMotionType = SegmentType.Terminal_Velocity Then
                        chkIncludeTerminal.Checked = True
                    End If
                Next
            End If
        End If
        ' While the button is disabled, this lets the user switch to a drawing and try again.
        If Not btnCreateTable.Enabled Then
            RefreshList()
        End If
    End Sub

    Private Sub btnCreateTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateTable.Click
        ' The comparison gives True only when the text option is selected.
        InsertAnnotations(cboListOptions.SelectedIndex = 1, CInt(numPathNumber.Value), CInt(numNumberOfSegments.Value), chkIncludeConstant.Checked, chkIncludeTerminal.Checked, chkArmAngles.Checked)
    End Sub
End Class
