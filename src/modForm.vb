Module modForm

    ''' <summary>
    ''' Nothing opens if an MDI child named strFormName already exists. frmAktuell must be an MDI
    ''' container because it becomes MdiParent.
    ''' </summary>
    Public Sub OpenForm(ByVal strFormName As String, ByVal frmAktuell As Form)

        If Not FormIsLoaded(strFormName, frmAktuell) Then

        Dim frm As New Form
        frm.MdiParent = frmAktuell
        frm.ControlBox = False
        frm.StartPosition = FormStartPosition.CenterParent
        frm.WindowState = FormWindowState.Maximized
        frm.Show()


        End If
    End Sub
    ''' <summary>
    ''' Matches on Form.Name only, not on type or caption. With no children the result is False.
    ''' </summary>
    Public Function FormIsLoaded(ByVal strFormName As String, ByVal frmAktuell As Form) As Boolean
        Dim bolLoaded As Boolean = False
        For Each mdiChild As Form In frmAktuell.MdiChildren
            If mdiChild.Name = strFormName Then
                bolLoaded = True
                Exit For
            End If
        Next mdiChild
        Return bolLoaded
    End Function
    Public Sub FormHide(ByVal strFormName As String, ByVal frmAktuell As Form)
        For Each mdiChild As Form In frmAktuell.MdiChildren
            If mdiChild.Name = strFormName Then
                mdiChild.Hide()
                Exit For
            End If
        Next mdiChild
    End Sub
    ''' <summary>
    ''' Looks in the global main form, not a parameter. Hidden children stay in MdiChildren, so
    ''' FormHide followed by this call brings the same form back.
    ''' </summary>
    Public Sub FormHideShow(ByVal strFormName As String)
        For Each mdiChild As Form In aktfrmHaupt.MdiChildren
            If mdiChild.Name = strFormName Then
                mdiChild.Show()
                Exit For
            End If
        Next mdiChild
    End Sub
  

End Module
