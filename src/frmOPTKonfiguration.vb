Imports System.Data
Imports System.Data.OleDb

Public Class frmOPTKonfiguration
    Inherits System.Windows.Forms.Form

    Private intArt As Integer
    ''' <summary>
    ''' True only while the form is loading, so the change handlers below do not treat the initial
    ''' filling of the controls as a user edit.
    ''' </summary>
    Private bolAufbau As Boolean


    Public Sub New()
        InitializeComponent()
        Me.Icon = My.Resources.FSVPBIcon
    End Sub

#Region "Daten lesen"

    ''' <summary>
    ''' Must run after DropDownFill, because setting the combo's SelectedValue only works once the
    ''' list is bound.
    ''' </summary>
    Private Sub Datenlesen()

        Try
            'GRUNDINFORMATIONEN LESEN
            ProxyDatenlesen()

            'Anzeige
            txtSYSProxyServer.Text = strSYSProxyServer
            txtSYSProxyUser.Text = strSYSProxyUser
            Dim strPassword As String = strSYSProxyPassword
            ' The shared value holds the encrypted text, so it is decrypted for display. An empty
            ' value skips strDecrypt and stays empty.
            If Not strPassword = "" Then strPassword = strDecrypt(strPassword)
            txtSYSProxyPassword.Text = strPassword
            ' Puts the same text into the confirmation box, so a save without any password change
            ' passes the match check in Datenschreiben.
            txtSYSProxyPassword2.Text = txtSYSProxyPassword.Text
            txtSYSProxyDomain.Text = strSYSProxyDomain
            cmbAuthentifizierungstyp.SelectedValue = CInt(intSYSProxyAuthType)

        Catch Exc As ArgumentException
        Catch Exc As Exception
            MsgBox(Exc.GetType.ToString)
        Finally
        End Try
    End Sub
#End Region

#Region "DropDown füllen"
   ''' <summary>
   ''' Builds the list in memory rather than from the database. The values are 0 to 4 and then 9 for
   ''' Kerberos, so they are not continuous.
   ''' </summary>
   Public Sub DropDownFill()
      Dim dsSource As New DataSet
      Dim drSource As DataRow
      Dim dvSource As DataView

      '==================================================================
      'AUTHENTIFIZIERUNGSTYPEN ================================================
      '==================================================================

      '============================================================
      'TABELLE TypProxyAuthType instanzieren und füllen
      dsSource.Tables.Add("tabAuthType")
      dsSource.Tables("tabAuthType").Columns.Add("intAuthType", Type.GetType("System.Int32"))
      dsSource.Tables("tabAuthType").Columns.Add("strAuthType", Type.GetType("System.String"))
      'create Datarow
      drSource = dsSource.Tables("tabAuthType").NewRow()
      dsSource.Tables("tabAuthType").Rows.Add(drSource)

      ' BeginEdit/EndEdit are called on a row that is already added to the table, so each value
      ' change goes through the table's edit cycle.
      drSource.BeginEdit()
      drSource.Item("intAuthType") = 0
      drSource.Item("strAuthType") = "Anonymous"
      drSource.EndEdit()

      drSource = dsSource.Tables("tabAuthType").NewRow()
      dsSource.Tables("tabAuthType").Rows.Add(drSource)
      drSource.BeginEdit()
      drSource.Item("intAuthType") = 1
      drSource.Item("strAuthType") = "Basic"
      drSource.EndEdit()

      drSource = dsSource.Tables("tabAuthType").NewRow()
      dsSource.Tables("tabAuthType").Rows.Add(drSource)
      drSource.BeginEdit()
      drSource.Item("intAuthType") = 2
      drSource.Item("strAuthType") = "Negotiate"
      drSource.EndEdit()

      drSource = dsSource.Tables("tabAuthType").NewRow()
      dsSource.Tables("tabAuthType").Rows.Add(drSource)
      drSource.BeginEdit()
      drSource.Item("intAuthType") = 3
      drSource.Item("strAuthType") = "Ntlm"
      drSource.EndEdit()

      drSource = dsSource.Tables("tabAuthType").NewRow()
      dsSource.Tables("tabAuthType").Rows.Add(drSource)
      drSource.BeginEdit()
      drSource.Item("intAuthType") = 4
      drSource.Item("strAuthType") = "Digest"
      drSource.EndEdit()

      drSource = dsSource.Tables("tabAuthType").NewRow()
      dsSource.Tables("tabAuthType").Rows.Add(drSource)
      drSource.BeginEdit()
      drSource.Item("intAuthType") = 9
      drSource.Item("strAuthType") = "Kerberos"
      drSource.EndEdit()

      'AuthType sortieren
      dvSource = dsSource.Tables("tabAuthType").DefaultView
      ' Sorting by name gives the order Anonymous, Basic, Digest, Kerberos, Negotiate, Ntlm. The
      ' stored number comes from ValueMember, not from the list position.
      dvSource.Sort = "strAuthType"

      'DropDown Authentifizierungstyp mit dataview füllen
      cmbAuthentifizierungstyp.Items.Clear()
      cmbAuthentifizierungstyp.DataSource = dvSource
      cmbAuthentifizierungstyp.DisplayMember = "strAuthType"
      cmbAuthentifizierungstyp.ValueMember = "intAuthType"
      ' Defaults to Anonymous (0) until Datenlesen sets the stored type.
      cmbAuthentifizierungstyp.SelectedValue = 0

   End Sub
#End Region

   Private Function Datenschreiben() As Boolean

      ' False when the passwords differ, the connection cannot open or the read or save fails,
      ' and then the dialog stays open.
      Datenschreiben = False 'vorbelegt für triggern Datenschreiben

      If Not (txtSYSProxyPassword.Text = txtSYSProxyPassword2.Text) Then
         MsgBox("Die Passwörter sind nicht ident!", MsgBoxStyle.Critical)
         txtSYSProxyPassword.Focus()
         Exit Function
      End If

      ' Each exit path below disposes this connection before it leaves the method.
      Dim dbConn As OleDbConnection = New OleDbConnection(strConnectionWrite)
      Try
         dbConn.Open()
      Catch ex As Exception
         MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Prüfbuch")
         dbConn.Dispose()
         Exit Function
      End Try

      'DATASET füllen
      Dim myAdapter As OleDbDataAdapter
      Dim tabSource As New DataTable
      Dim mySelectQuery As String
      Dim drSource As DataRow
      mySelectQuery = "SELECT IDProxy, ProxyServer, ProxyUser, ProxyPassword, ProxyDomain, ProxyAuthType"
      mySelectQuery += " FROM vgProxy"
      Dim myCommand As OleDbCommand = New OleDbCommand(mySelectQuery, dbConn)
      Try
         myAdapter = New OleDbDataAdapter(myCommand)
         myAdapter.Fill(tabSource)

         myAdapter.Dispose()
         myCommand.Dispose()
      Catch ex As Exception
         MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Prüfbuch")
         ' Without the table nothing can be written; the proxy settings stay as they are.
         dbConn.Dispose()
         Exit Function
      Finally
         myAdapter.Dispose()
         myCommand.Dispose()
      End Try

      ' The shared values are cleared here and filled again from the row below. Nothing between
      ' these two steps can leave the method early.
      strSYSProxyServer = ""
      strSYSProxyUser = ""
      strSYSProxyPassword = ""
      strSYSProxyDomain = ""
      intSYSProxyAuthType = 0

      ' Only row 0 is read and written. An empty table gets a new row with a GUID string as
      ' IDProxy, so the Update below issues an INSERT in that case and an UPDATE otherwise.
      If tabSource.Rows.Count > 0 Then
         drSource = tabSource.Rows(0)
      Else
         drSource = tabSource.NewRow()
         drSource.Item("IDProxy") = Guid.NewGuid.ToString
         tabSource.Rows.Add(drSource)
      End If

      drSource.Item("ProxyServer") = txtSYSProxyServer.Text
      drSource.Item("ProxyUser") = txtSYSProxyUser.Text
      If Not (txtSYSProxyPassword.Text = "") Then
         ' Only non-empty passwords are encrypted. An empty field stores an empty string, so the
         ' next read skips decryption.
         drSource.Item("ProxyPassword") = strEncrypt(txtSYSProxyPassword.Text)
      Else
         drSource.Item("ProxyPassword") = ""
      End If
      drSource.Item("ProxyDomain") = txtSYSProxyDomain.Text
      ' SelectedValue is the integer ValueMember of the chosen entry, for example 9 for Kerberos.
      drSource.Item("ProxyAuthType") = cmbAuthentifizierungstyp.SelectedValue

      strSYSProxyServer = drSource.Item("ProxyServer")
      strSYSProxyUser = drSource.Item("ProxyUser")
      ' Read back from the row and decrypted, so after a save the shared variable holds the plain
      ' password.
      strSYSProxyPassword = drSource.Item("ProxyPassword")
      If Not (strSYSProxyPassword = "") Then
         strSYSProxyPassword = strDecrypt(strSYSProxyPassword)
      End If
      strSYSProxyDomain = drSource.Item("ProxyDomain")
      intSYSProxyAuthType = drSource.Item("ProxyAuthType")

      mySelectQuery = "SELECT IDProxy, ProxyServer, ProxyUser, ProxyPassword, ProxyDomain, ProxyAuthType"
      mySelectQuery += " FROM vgProxy"

      Try
         ' Create a new data adapter based on the select command.
         myAdapter = New OleDbDataAdapter(mySelectQuery, dbConn)
         ' Create a builder to generate the InsertCommand and UpdateCommand properties.
         Dim mybuilder As OleDbCommandBuilder = New OleDbCommandBuilder(myAdapter)
         myAdapter.InsertCommand = mybuilder.GetInsertCommand
         myAdapter.UpdateCommand = mybuilder.GetUpdateCommand()
         myAdapter.Update(tabSource)
         ' Marks the written row as unchanged once the database has accepted it.
         tabSource.AcceptChanges()

         mybuilder.Dispose()
         myAdapter.Dispose()
      Catch ex As Exception
         MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Prüfbuch")
         ' Not saved: the dialog stays open.
         dbConn.Dispose()
         Exit Function
      Finally
      End Try

      dbConn.Close()
      dbConn.Dispose()

      Datenschreiben = True 'Triggern Datenschreiben für Close-Weiter

   End Function

   Private Sub frmOPTKonfiguration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Set before filling the controls, so the TextChanged and SelectedIndexChanged handlers
        ' skip their marking and their side effects during load.
        bolAufbau = True

        'DropDownFill füllen
        DropDownFill()

        'Daten lesen
        Datenlesen()

        bolAufbau = False
    End Sub

#Region "Button Schreiben ========================================"
    Private Sub butSchreiben_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSchreiben.Click
        ' The dialog stays open when Datenschreiben returns False. Its error message has already
        ' been shown by then.
        If Datenschreiben() = True Then Me.Close()
    End Sub
#End Region

#Region "Button Beenden ========================================"
    Private Sub butBeenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBeenden.Click
        Me.Close()
    End Sub
#End Region

    Private Sub txtSYSProxyServer_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSYSProxyServer.TextChanged
        ' Every handler of this kind turns the edited field red and enables saving. The colour
        ' stays until the form closes.
        If bolAufbau = False Then
            Me.txtSYSProxyServer.ForeColor = System.Drawing.Color.Red
            Me.butSchreiben.Enabled = True

            If Not Me.txtSYSProxyServer.Text = "" Then
                ' Entering a server while Anonymous is selected switches to Basic (1). That change
                ' raises the combo handler as well, which marks the combo red but clears nothing,
                ' because the value is no longer 0.
                If Me.cmbAuthentifizierungstyp.SelectedValue = 0 Then
                    Me.cmbAuthentifizierungstyp.SelectedValue = 1 'Basic
                End If
            End If
        End If
    End Sub

    Private Sub txtSYSProxyUser_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSYSProxyUser.TextChanged
        If bolAufbau = False Then
            Me.txtSYSProxyUser.ForeColor = System.Drawing.Color.Red
            Me.butSchreiben.Enabled = True
        End If
    End Sub

    Private Sub txtSYSProxyPassword2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSYSProxyPassword2.TextChanged
        If bolAufbau = False Then
            Me.txtSYSProxyPassword2.ForeColor = System.Drawing.Color.Red
            Me.butSchreiben.Enabled = True
        End If
    End Sub

    Private Sub txtSYSProxyPassword_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSYSProxyPassword.TextChanged
        If bolAufbau = False Then
            Me.txtSYSProxyPassword.ForeColor = System.Drawing.Color.Red
            Me.butSchreiben.Enabled = True
        End If
    End Sub

    Private Sub txtSYSProxyDomain_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSYSProxyDomain.TextChanged
        If bolAufbau = False Then
            Me.txtSYSProxyDomain.ForeColor = System.Drawing.Color.Red
            Me.butSchreiben.Enabled = True
        End If
    End Sub

    Private Sub cmbAuthentifizierungstyp_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAuthentifizierungstyp.SelectedIndexChanged
        If bolAufbau = False Then
            ' Uses late binding on sender to reach ForeColor.
            sender.ForeColor = System.Drawing.Color.Red
            Me.butSchreiben.Enabled = True
            ' Choosing Anonymous clears user, password, confirmation and domain. Each clear raises
            ' its TextChanged handler, so those fields turn red too. For example, a user name is
            ' emptied and marked even if it was already saved.
            If Me.cmbAuthentifizierungstyp.SelectedValue = 0 Then 'Anonymous
                Me.txtSYSProxyUser.Text = ""
                Me.txtSYSProxyPassword.Text = ""
                Me.txtSYSProxyPassword2.Text = ""
                Me.txtSYSProxyDomain.Text = ""
            End If
        End If
    End Sub

End Class
