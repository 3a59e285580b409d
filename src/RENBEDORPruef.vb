' Wraps a SOAP web service as a typed client. Each remote operation has a blocking method and a
' Begin/End pair, and all of them hand an operation name and an argument array to
' SoapHttpClientProtocol, then cast the first element of the returned array to the declared type.
' The overridden GetWebRequest runs for every request the base class builds. It applies the proxy
' settings kept in modGlobals and rewrites the shared proxy address as it goes. The classes after
' the client are the XML shapes that the XmlSerializer fills from the service's replies.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization
Imports System.Net

''' <summary>
''' The binding name and namespace must agree with the service description, and the same namespace
''' prefixes every SOAPAction and request element below. DebuggerStepThrough makes the debugger step
''' over all members of this class.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(), _
System.ComponentModel.DesignerCategoryAttribute("code"), _
System.Web.Services.WebServiceBindingAttribute(Name:="RENBEDORPruefbuchSoap", [Namespace]:="http://msdn.microsoft.com/vbasic/")> _
Public Class RENBEDORPruefbuch
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol


    ''' <summary>
    ''' All calls go to the address in the setting LorriFen_RENBEDORPruefbuch unless a caller sets Url afterwards.
    ''' </summary>
    Public Sub New()
            MyBase.New()
            Me.Url = My.Settings.LorriFen_RENBEDORPruefbuch
        End Sub

    ''' <summary>
    ''' Reads the proxy globals anew for each request, so changing them takes effect on the next
    ''' call without creating a new client. The base class calls this for blocking and Begin calls
    ''' alike.
    ''' </summary>
    Protected Overrides Function GetWebRequest(ByVal uri As System.Uri) As WebRequest
            ' The base class builds the request for Url with its SOAP settings. Option Strict Off
            ' lets it be assigned to HttpWebRequest, so KeepAlive and ProtocolVersion can be set
            ' below.
            Dim request As HttpWebRequest = MyBase.GetWebRequest(uri)
            Dim Proxy As System.Net.WebProxy

            ' VB compares Nothing as equal to "", so an unset or empty address skips the whole
            ' block and the request goes out exactly as the base class built it.
            If strSYSProxyServer <> "" Then
            If InStr(LCase(strSYSProxyServer), "https://") = 0 Then
                strSYSProxyServer = Replace(strSYSProxyServer, "http://", "", , , CompareMethod.Text)
                strSYSProxyServer = "http://" & strSYSProxyServer
            End If

            Dim strAuthType As String = ""
                ' The name chosen here is the authentication type the credentials are filed under
                ' in the CredentialCache. The proxy's challenge must use a scheme of that name for
                ' them to be sent.
                Select Case intSYSProxyAuthType
                    Case 0
                        strAuthType = "Anonymous"
                    Case 1
                        strAuthType = "Basic"
                    Case 2
                        strAuthType = "Negotiate"
                    Case 3
                        strAuthType = "Ntlm"
                    Case 4
                        strAuthType = "Digest"
                    Case 5
                        strAuthType = "Sicily"
                    Case 6
                        strAuthType = "Dpa"
                    Case 7
                        strAuthType = "Msn"
                    Case 8
                        strAuthType = "External"
                    Case 9
                        strAuthType = "Kerberos"
                End Select

                ' True makes requests to local addresses bypass the proxy.
                Proxy = New WebProxy(strSYSProxyServer, True)

                If Trim(strSYSProxyDomain) <> "" Then
                    Dim Proxycredential As CredentialCache = New CredentialCache
                    Proxycredential.Add(New System.Uri(strSYSProxyServer), strAuthType, New System.Net.NetworkCredential(Trim(strSYSProxyDomain) & "\" & strSYSProxyUser, strSYSProxyPassword))
                    Proxy.Credentials = Proxycredential
                Else
                    Dim Proxycredential As CredentialCache = New CredentialCache
                    Proxycredential.Add(New System.Uri(strSYSProxyServer), strAuthType, New System.Net.NetworkCredential(strSYSProxyUser, strSYSProxyPassword))
                    Proxy.Credentials = Proxycredential
                End If
                request.Proxy = Proxy

                ' Only requests through a configured proxy drop keep-alive and use HTTP/1.0, so
                ' each such call opens and closes its own connection.
                request.KeepAlive = False
                request.ProtocolVersion = HttpVersion.Version10
            End If

        ' The base class writes the SOAP envelope into this request after it returns.
        Return request

    End Function


        ''' <summary>
        ''' SOAPAction is the service namespace followed by the operation name. With literal use and
        ''' wrapped style, the argument becomes a child element named after the parameter inside a
        ''' CheckSoftware element, so renaming intProgrammart changes what the service receives.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://msdn.microsoft.com/vbasic/CheckSoftware", RequestNamespace:="http://msdn.microsoft.com/vbasic/", ResponseNamespace:="http://msdn.microsoft.com/vbasic/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function CheckSoftware(ByVal intProgrammart As Short) As Double
            ' Invoke looks up this method's SOAP metadata by the string, which must equal the
            ' method name. The array lists arguments in parameter order, and results(0) holds the
            ' single return value, converted here to Double. SOAP faults and transport errors
            ' surface as exceptions.
            Dim results() As Object = Me.Invoke("CheckSoftware", New Object() {intProgrammart})
            Return CType(results(0), Double)
        End Function

        ''' <summary>
        ''' Starts the same call without blocking and reuses CheckSoftware's metadata through the
        ''' name string. The callback, if given, runs when the call completes.
        ''' </summary>
        Public Function BeginCheckSoftware(ByVal intProgrammart As Short, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CheckSoftware", New Object() {intProgrammart}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Takes the IAsyncResult from BeginCheckSoftware, blocks until that call finishes and
        ''' rethrows any error it met. It then converts the value the same way as the blocking call.
        ''' </summary>
        Public Function EndCheckSoftware(ByVal asyncResult As System.IAsyncResult) As Double
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Double)
        End Function

        ''' <summary>
        ''' Takes the same single Short argument as CheckSoftware, but the reply is a structured
        ''' PruefVersion element rather than a number.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://msdn.microsoft.com/vbasic/CheckPruefVersion", RequestNamespace:="http://msdn.microsoft.com/vbasic/", ResponseNamespace:="http://msdn.microsoft.com/vbasic/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function CheckPruefVersion(ByVal intProgrammart As Short) As PruefVersion
            Dim results() As Object = Me.Invoke("CheckPruefVersion", New Object() {intProgrammart})
            ' CType only checks the reference, because the object was already built by the
            ' XmlSerializer from the reply's child elements.
            Return CType(results(0), PruefVersion)
        End Function

        Public Function BeginCheckPruefVersion(ByVal intProgrammart As Short, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CheckPruefVersion", New Object() {intProgrammart}, callback, asyncState)
        End Function

        Public Function EndCheckPruefVersion(ByVal asyncResult As System.IAsyncResult) As PruefVersion
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), PruefVersion)
        End Function
        ''' <summary>
        ''' The wrapped request carries one strLizenzkey element, and the reply maps onto
        ''' LizenzWebDetail.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://msdn.microsoft.com/vbasic/ShowLicense", RequestNamespace:="http://msdn.microsoft.com/vbasic/", ResponseNamespace:="http://msdn.microsoft.com/vbasic/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function ShowLicense(ByVal strLizenzkey As String) As LizenzWebDetail
            Dim results() As Object = Me.Invoke("ShowLicense", New Object() {strLizenzkey})
            Return CType(results(0), LizenzWebDetail)
        End Function

        Public Function BeginShowLicense(ByVal strLizenzkey As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ShowLicense", New Object() {strLizenzkey}, callback, asyncState)
        End Function

        Public Function EndShowLicense(ByVal asyncResult As System.IAsyncResult) As LizenzWebDetail
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), LizenzWebDetail)
        End Function
        ''' <summary>
        ''' The base class pairs array items with parameters by position, so the four strings must
        ''' stay in the declared order here and in BeginAktivateAppLicense.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://msdn.microsoft.com/vbasic/AktivateAppLicense", RequestNamespace:="http://msdn.microsoft.com/vbasic/", ResponseNamespace:="http://msdn.microsoft.com/vbasic/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function AktivateAppLicense(ByVal strKunde As String, ByVal strOrt As String, ByVal strAppLizenzkey As String, ByVal strAppRegistrierkey As String) As AppLizenzWebDetail
            Dim results() As Object = Me.Invoke("AktivateAppLicense", New Object() {strKunde, strOrt, strAppLizenzkey, strAppRegistrierkey})
            Return CType(results(0), AppLizenzWebDetail)
        End Function

        Public Function BeginAktivateAppLicense(ByVal strKunde As String, ByVal strOrt As String, ByVal strAppLizenzkey As String, ByVal strAppRegistrierkey As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("AktivateAppLicense", New Object() {strKunde, strOrt, strAppLizenzkey, strAppRegistrierkey}, callback, asyncState)
        End Function

        Public Function EndAktivateAppLicense(ByVal asyncResult As System.IAsyncResult) As AppLizenzWebDetail
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), AppLizenzWebDetail)
        End Function
        ''' <summary>
        ''' Takes the same four strings as AktivateAppLicense plus strAppFreischaltkey. Only a
        ''' Boolean comes back, so the reply carries no further detail.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://msdn.microsoft.com/vbasic/DeAktivateAppLicense", RequestNamespace:="http://msdn.microsoft.com/vbasic/", ResponseNamespace:="http://msdn.microsoft.com/vbasic/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function DeAktivateAppLicense(ByVal strKunde As String, ByVal strOrt As String, ByVal strAppLizenzkey As String, ByVal strAppRegistrierkey As String, ByVal strAppFreischaltkey As String) As Boolean
            Dim results() As Object = Me.Invoke("DeAktivateAppLicense", New Object() {strKunde, strOrt, strAppLizenzkey, strAppRegistrierkey, strAppFreischaltkey})
            Return CType(results(0), Boolean)
        End Function

        Public Function BeginDeAktivateAppLicense(ByVal strKunde As String, ByVal strOrt As String, ByVal strAppLizenzkey As String, ByVal strAppRegistrierkey As String, ByVal strAppFreischaltkey As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DeAktivateAppLicense", New Object() {strKunde, strOrt, strAppLizenzkey, strAppRegistrierkey, strAppFreischaltkey}, callback, asyncState)
        End Function

        Public Function EndDeAktivateAppLicense(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Boolean)
        End Function
        ''' <summary>
        ''' Six strings, including strMachineID, travel in this order. The reply fields are a Date,
        ''' a Boolean and strMeldung in CheckAppLizenzDetail.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://msdn.microsoft.com/vbasic/CheckAppLizenz", RequestNamespace:="http://msdn.microsoft.com/vbasic/", ResponseNamespace:="http://msdn.microsoft.com/vbasic/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function CheckAppLizenz(ByVal strName As String, ByVal strOrt As String, ByVal strMachineID As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String, ByVal strFreischaltkey As String) As CheckAppLizenzDetail
            Dim results() As Object = Me.Invoke("CheckAppLizenz", New Object() {strName, strOrt, strMachineID, strLizenzkey, strRegistrierkey, strFreischaltkey})
            Return CType(results(0), CheckAppLizenzDetail)
        End Function

        Public Function BeginCheckAppLizenz(ByVal strName As String, ByVal strOrt As String, ByVal strMachineID As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String, ByVal strFreischaltkey As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CheckAppLizenz", New Object() {strName, strOrt, strMachineID, strLizenzkey, strRegistrierkey, strFreischaltkey}, callback, asyncState)
        End Function

        Public Function EndCheckAppLizenz(ByVal asyncResult As System.IAsyncResult) As CheckAppLizenzDetail
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), CheckAppLizenzDetail)
        End Function
        ''' <summary>
        ''' The DataSet argument is written into the request with its schema and rows. The reply
        ''' type UpdateWebServStart carries strIntern in addition to the status fields.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://msdn.microsoft.com/vbasic/UpdateStart", RequestNamespace:="http://msdn.microsoft.com/vbasic/", ResponseNamespace:="http://msdn.microsoft.com/vbasic/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function UpdateStart(ByVal strName As String, ByVal strOrt As String, ByVal strMachineID As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String, ByVal strFreischaltkey As String, ByVal dsClientDaten As System.Data.DataSet) As UpdateWebServStart
            Dim results() As Object = Me.Invoke("UpdateStart", New Object() {strName, strOrt, strMachineID, strLizenzkey, strRegistrierkey, strFreischaltkey, dsClientDaten})
            Return CType(results(0), UpdateWebServStart)
        End Function

        Public Function BeginUpdateStart(ByVal strName As String, ByVal strOrt As String, ByVal strMachineID As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String, ByVal strFreischaltkey As String, ByVal dsClientDaten As System.Data.DataSet, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateStart", New Object() {strName, strOrt, strMachineID, strLizenzkey, strRegistrierkey, strFreischaltkey, dsClientDaten}, callback, asyncState)
        End Function

        Public Function EndUpdateStart(ByVal asyncResult As System.IAsyncResult) As UpdateWebServStart
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), UpdateWebServStart)
        End Function
        ''' <summary>
        ''' strIntern has the same name as the field in UpdateWebServStart, and the result is a
        ''' plain Boolean.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://msdn.microsoft.com/vbasic/UpdateEnde", RequestNamespace:="http://msdn.microsoft.com/vbasic/", ResponseNamespace:="http://msdn.microsoft.com/vbasic/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function UpdateEnde(ByVal strIntern As String, ByVal strStatus As String, ByVal strMeldung As String) As Boolean
            Dim results() As Object = Me.Invoke("UpdateEnde", New Object() {strIntern, strStatus, strMeldung})
            Return CType(results(0), Boolean)
        End Function

        Public Function BeginUpdateEnde(ByVal strIntern As String, ByVal strStatus As String, ByVal strMeldung As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateEnde", New Object() {strIntern, strStatus, strMeldung}, callback, asyncState)
        End Function

        Public Function EndUpdateEnde(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Boolean)
        End Function
        ''' <summary>
        ''' Both Date parameters are written as XML dateTime values, together with seven strings, in
        ''' the order shown. The reply holds a DataSet in UpdateWebDetail.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://msdn.microsoft.com/vbasic/UpdateServerDaten", RequestNamespace:="http://msdn.microsoft.com/vbasic/", ResponseNamespace:="http://msdn.microsoft.com/vbasic/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function UpdateServerDaten(ByVal strIDProduktgruppe As String, ByVal datStichdatum As Date, ByVal datLetztesStichdatum As Date, ByVal strName As String, ByVal strOrt As String, ByVal strMachineID As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String, ByVal strFreischaltkey As String) As UpdateWebDetail
            Dim results() As Object = Me.Invoke("UpdateServerDaten", New Object() {strIDProduktgruppe, datStichdatum, datLetztesStichdatum, strName, strOrt, strMachineID, strLizenzkey, strRegistrierkey, strFreischaltkey})
            Return CType(results(0), UpdateWebDetail)
        End Function

        Public Function BeginUpdateServerDaten(ByVal strIDProduktgruppe As String, ByVal datStichdatum As Date, ByVal datLetztesStichdatum As Date, ByVal strName As String, ByVal strOrt As String, ByVal strMachineID As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String, ByVal strFreischaltkey As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateServerDaten", New Object() {strIDProduktgruppe, datStichdatum, datLetztesStichdatum, strName, strOrt, strMachineID, strLizenzkey, strRegistrierkey, strFreischaltkey}, callback, asyncState)
        End Function

        Public Function EndUpdateServerDaten(ByVal asyncResult As System.IAsyncResult) As UpdateWebDetail
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), UpdateWebDetail)
        End Function
        ''' <summary>
        ''' Sends the same seven arguments as UpdateStart but maps the reply onto UpdateWebBegin,
        ''' which has no strIntern field.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://msdn.microsoft.com/vbasic/AppProblemMeldung", RequestNamespace:="http://msdn.microsoft.com/vbasic/", ResponseNamespace:="http://msdn.microsoft.com/vbasic/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function AppProblemMeldung(ByVal strName As String, ByVal strOrt As String, ByVal strMachineID As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String, ByVal strFreischaltkey As String, ByVal dsClientDaten As System.Data.DataSet) As UpdateWebBegin
            Dim results() As Object = Me.Invoke("AppProblemMeldung", New Object() {strName, strOrt, strMachineID, strLizenzkey, strRegistrierkey, strFreischaltkey, dsClientDaten})
            Return CType(results(0), UpdateWebBegin)
        End Function

        Public Function BeginAppProblemMeldung(ByVal strName As String, ByVal strOrt As String, ByVal strMachineID As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String, ByVal strFreischaltkey As String, ByVal dsClientDaten As System.Data.DataSet, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("AppProblemMeldung", New Object() {strName, strOrt, strMachineID, strLizenzkey, strRegistrierkey, strFreischaltkey, dsClientDaten}, callback, asyncState)
        End Function

        Public Function EndAppProblemMeldung(ByVal asyncResult As System.IAsyncResult) As UpdateWebBegin
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), UpdateWebBegin)
        End Function

    End Class

    ''' <summary>
    ''' Every reply class here is filled by the XmlSerializer through its public fields, matched by
    ''' field name in this namespace. A renamed field stops receiving data, and an element the reply
    ''' lacks leaves the field at its type's default value.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://msdn.microsoft.com/vbasic/")> _
    Public Class PruefVersion
        Public strMeldung As String
        Public strVersion As String
        Public strPfad As String
        ''' <summary>
        ''' Deserialized as a 64-bit integer (Long), so the element must hold a whole number.
        ''' </summary>
        Public dblFileSize As Long
    End Class

    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://msdn.microsoft.com/vbasic/")> _
Public Class UpdateWebBegin
        Public bolInOrdnung As Boolean
        Public strMeldung As String
    End Class

    ''' <summary>
    ''' The DataSet field is rebuilt from the schema and rows carried inside the reply.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://msdn.microsoft.com/vbasic/")> _
     Public Class UpdateWebDetail
        Public dsServerDaten As DataSet
        Public strMeldung As String
    End Class

    ''' <summary>
    ''' Reply of UpdateStart; strIntern is the only field that the otherwise identical
    ''' UpdateWebBegin lacks.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://msdn.microsoft.com/vbasic/")> _
    Public Class UpdateWebServStart
        Public bolInOrdnung As Boolean
        Public strMeldung As String
        Public strIntern As String
    End Class

    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://msdn.microsoft.com/vbasic/")> _
    Public Class CheckAppLizenzDetail
        Public datStichdatum As Date
        Public bolGueltig As Boolean
        Public strMeldung As String
    End Class


    ''' <summary>
    ''' Reply of AktivateAppLicense. It has fields named like the call's four arguments, plus
    ''' strAppFreischaltkey and three Long numbers.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://msdn.microsoft.com/vbasic/")> _
  Public Class AppLizenzWebDetail
        Public intAppLizenznummer As Long
        Public strKunde As String
        Public strOrt As String
        Public strAppLizenzkey As String
        Public strAppRegistrierkey As String
        Public strAppFreischaltkey As String
        Public intApplicationnummer As Long
        Public intLizenzart As Long
        Public strMeldung As String
    End Class
    ''' <summary>
    ''' Reply of ShowLicense; it holds more key fields than the single key the call sends.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://msdn.microsoft.com/vbasic/")> _
    Public Class LizenzWebDetail
        Public intLizenznummer As Long
        Public strKunde As String
        Public strOrt As String
        Public strLizenzkey As String
        Public strRegistrierkey As String
        Public strFreischaltkey As String
        Public strLizenzkeyZusatz As String
        Public strIDLizenztyp As String
        Public intLizenzart As Long
        Public intIDProduktgruppe As Long
        Public strMeldung As String

    End Class
    
