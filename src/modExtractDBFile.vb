Imports System
Imports System.IO
Imports System.Security.AccessControl
Imports System.Security.Principal
Imports System.Reflection
Imports System.Resources
Imports System.Windows
Imports System.Windows.Forms

Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors

Imports System.Data.OleDb


Module modExtractDBFile

    ''' <summary>
    ''' Writes the embedded resource chosen by strResourceName to the combined path and grants
    ''' rights on it through SetAccountRights. Any existing file at the target is deleted first,
    ''' even when the name matches no case. An unknown name then leaves through Exit Function with
    ''' the default result of False.
    ''' </summary>
    Public Function MakeExtractDB(ByVal strResourceName As String, ByVal strPath As String, ByVal strFilename As String) As Boolean

        Dim blnAllDone As Boolean = False

        Try

            If File.Exists(System.IO.Path.Combine(strPath, strFilename)) Then
                File.Delete(Path.Combine(strPath, strFilename))
            End If

            Select Case strResourceName
                Case "RENBEDORPruef7"
                    'RENBEDORPruef7.accdb    ResourceName
                    Using ms As New MemoryStream(My.Resources.RENBEDORPruef7)
                        Dim strFullName As String = System.IO.Path.Combine(strPath, strFilename)
                        Using fs As New FileStream(strFullName, FileMode.Create)
                            ms.WriteTo(fs)
                            fs.Close()
                            fs.Dispose()
                        End Using
                        If File.Exists(strFullName) Then
                            ' SetAccountRights reports its own errors in a dialog and returns
                            ' False without throwing, and that result is not checked here.
                            modFileDirRights.SetAccountRights(strFullName)
                        End If
                    End Using

                Case "RENBEDORPruef7User"
                    'RENBEDORPruef7User.accdb   ResourceName
                    Using ms As New MemoryStream(My.Resources.RENBEDORPruef7User)
                        Dim strFullName As String = System.IO.Path.Combine(strPath, strFilename)
                        Using fs As New FileStream(strFullName, FileMode.Create)
                            ms.WriteTo(fs)
                            fs.Close()
                            fs.Dispose()
                        End Using
                        If File.Exists(strFullName) Then
                            modFileDirRights.SetAccountRights(strFullName)
                        End If
                    End Using

                Case Else
                    Exit Function

            End Select

            If File.Exists(System.IO.Path.Combine(strPath, strFilename)) Then
                blnAllDone = True
            End If
            blnAllDone = True

        Catch ex As Exception
            ' A throwaway topmost Form as owner keeps the message box in front of other windows;
            ' blnAllDone stays False on this path.
            Dim frm As New System.Windows.Forms.Form()
            frm.TopMost = True
            MessageBox.Show(frm, ex.Message, "Info")
            frm.Dispose()
        End Try
        Return blnAllDone

    End Function


End Module
