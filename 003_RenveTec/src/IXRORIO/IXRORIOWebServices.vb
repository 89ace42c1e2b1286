Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace IXRORIO
    
    ''' <summary>
    ''' Gives the program typed access to a remote SOAP service, offering each operation as a
    ''' blocking method plus a Begin/End pair for asynchronous use. Each method boxes its arguments
    ''' into an object array in declared order and passes that array, with the operation name, to
    ''' the inherited Invoke or BeginInvoke. The base class builds the literal, wrapped SOAP
    ''' request, posts it to Url and unpacks the reply into an object array whose first element is
    ''' the return value, which each method then casts to its declared type. State shared by every
    ''' call lives in the base class, chiefly the Url set once in the constructor. A Begin call must
    ''' later be matched by the End call of the same operation, passing back the IAsyncResult it
    ''' returned.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="IXRORIOWebServicesSoap", [Namespace]:="http://tempuri.org//IXRORIOWebServices")>  _
    Public Class IXRORIOWebServices
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Runs the base constructor first so the protocol's defaults are in place, then sets Url.
        ''' Every Invoke and BeginInvoke reads Url when it is called, so a caller that needs another
        ''' server assigns Url after construction and before calling; a later change affects only
        ''' later calls.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = "http://192.168.32.16:8916/IXRORIOWebServices.asmx"
        End Sub
        
        ''' <summary>
        ''' The first argument becomes the SOAPAction header. Literal with Wrapped makes the request
        ''' body a single element named after the operation, in the request namespace, holding one
        ''' child per parameter, and the reply wraps the return value the same way. Invoke finds
        ''' this attribute by looking up the method whose name equals the string it is given, so
        ''' renaming this method without changing that string breaks the call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/About", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function About() As String
            ' New Object(-1) {} has upper bound -1, that is zero elements, which matches About's
            ' empty parameter list. Invoke blocks until the reply arrives and throws on a SOAP
            ' fault or a transport error instead of returning.
            Dim results() As Object = Me.Invoke("About", New Object(-1) {})
            ' Index 0 of the returned array holds the operation's return value; ByRef or out
            ' values would follow it, but no operation in this class declares any.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Sends the same request without blocking and returns at once. The callback, if given,
        ''' runs once the reply is in, possibly on another thread, and asyncState comes back as the
        ''' IAsyncResult's AsyncState so one callback can tell requests apart.
        ''' </summary>
        Public Function BeginAbout(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("About", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must receive the IAsyncResult that BeginAbout returned on this same proxy. It waits if
        ''' the reply has not yet arrived and rethrows here any fault the request met, so a caller
        ''' that never calls End never sees failures.
        ''' </summary>
        Public Function EndAbout(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Blocking call with one kill number. The service's answer comes back as a single string
        ''' that is not parsed here, so any structure inside it is for the caller to interpret.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/GradeMSACarcasseData", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GradeMSACarcasseData(ByVal lngKillNumber As Long) As String
            ' The serializer pairs array slots with the method's parameters by position and names
            ' each request element after its parameter, so the array order has to follow the
            ' signature exactly.
            Dim results() As Object = Me.Invoke("GradeMSACarcasseData", New Object() {lngKillNumber})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Like every Begin method here, it keeps the parameters of its blocking twin in the same
        ''' order and appends callback and asyncState. Its boxed array must list the same values in
        ''' the same order, or the two forms would send different requests.
        ''' </summary>
        Public Function BeginGradeMSACarcasseData(ByVal lngKillNumber As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GradeMSACarcasseData", New Object() {lngKillNumber}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The result is read from index 0 just as in the blocking form, so both forms give the
        ''' caller the same string.
        ''' </summary>
        Public Function EndGradeMSACarcasseData(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Takes the same kill number as GetLotIDNoDateFromKillNumber, but this reply is typed Long
        ''' and that one String. A caller switching between them must change the type it stores the
        ''' result in.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/GetLotIDFromKillNumber", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetLotIDFromKillNumber(ByVal lngKillNumber As Long) As Long
            Dim results() As Object = Me.Invoke("GetLotIDFromKillNumber", New Object() {lngKillNumber})
            ' CType unboxes the Long produced by the deserializer from the reply element.
            Return CType(results(0),Long)
        End Function
        
        ''' <summary>
        ''' Returns immediately. The Long lot id becomes available only through
        ''' EndGetLotIDFromKillNumber.
        ''' </summary>
        Public Function BeginGetLotIDFromKillNumber(ByVal lngKillNumber As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetLotIDFromKillNumber", New Object() {lngKillNumber}, callback, asyncState)
        End Function
        
        Public Function EndGetLotIDFromKillNumber(ByVal asyncResult As System.IAsyncResult) As Long
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Long)
        End Function
        
        ''' <summary>
        ''' Takes a Long transaction id but returns Integer. The reply element is read as a 32-bit
        ''' int, so any count it carries lies within Integer range.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/GetPiecesFromTransactionID", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetPiecesFromTransactionID(ByVal lngTransactionID As Long) As Integer
            ' lngTransactionID is boxed as Long, so it is written as a 64-bit long element even
            ' when its value would fit in an Integer.
            Dim results() As Object = Me.Invoke("GetPiecesFromTransactionID", New Object() {lngTransactionID})
            Return CType(results(0),Integer)
        End Function
        
        Public Function BeginGetPiecesFromTransactionID(ByVal lngTransactionID As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetPiecesFromTransactionID", New Object() {lngTransactionID}, callback, asyncState)
        End Function
        
        Public Function EndGetPiecesFromTransactionID(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Returns String rather than Long. Any text the service adds comes through unchanged, and
        ''' a caller needing a number must convert it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/GetLotIDNoDateFromKillNumber", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetLotIDNoDateFromKillNumber(ByVal lngKillNumber As Long) As String
            Dim results() As Object = Me.Invoke("GetLotIDNoDateFromKillNumber", New Object() {lngKillNumber})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetLotIDNoDateFromKillNumber(ByVal lngKillNumber As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetLotIDNoDateFromKillNumber", New Object() {lngKillNumber}, callback, asyncState)
        End Function
        
        Public Function EndGetLotIDNoDateFromKillNumber(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Returns the service's Boolean answer. A failed call does not come back as False; it
        ''' surfaces as an exception from Invoke, so False always reflects the service's own reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/VerifyLotData", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function VerifyLotData(ByVal lngKillNumber As Long) As Boolean
            Dim results() As Object = Me.Invoke("VerifyLotData", New Object() {lngKillNumber})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginVerifyLotData(ByVal lngKillNumber As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("VerifyLotData", New Object() {lngKillNumber}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Casts index 0 to Boolean, matching the blocking VerifyLotData, so both paths give the
        ''' same answer for the same kill number.
        ''' </summary>
        Public Function EndVerifyLotData(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Keyed by lot id instead of kill number. In this class, GetLotIDFromKillNumber is the
        ''' call that turns a kill number into a Long lot id.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/GetLotMSAData", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetLotMSAData(ByVal lngLotID As Long) As String
            Dim results() As Object = Me.Invoke("GetLotMSAData", New Object() {lngLotID})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetLotMSAData(ByVal lngLotID As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetLotMSAData", New Object() {lngLotID}, callback, asyncState)
        End Function
        
        Public Function EndGetLotMSAData(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Sends lot-level values with a Boolean reply. Failures reported by the service as SOAP
        ''' faults surface as exceptions, not as False.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/SaveLotMSAData", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveLotMSAData(ByVal lngLotID As Long, ByVal intBreed As Integer, ByVal blnHGP As Boolean, ByVal blnRinse As Boolean, ByVal blnMFV As Boolean, ByVal strHung As String, ByVal blnSaleyard As Boolean) As Boolean
            ' Seven values go out in signature order: lot id, breed, three flags, the hung text,
            ' then the saleyard flag. Swapping two Booleans in this array still serializes, but
            ' under the wrong element names, so no error would show it.
            Dim results() As Object = Me.Invoke("SaveLotMSAData", New Object() {lngLotID, intBreed, blnHGP, blnRinse, blnMFV, strHung, blnSaleyard})
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Seven data parameters plus callback and asyncState, nine in all. The first seven must
        ''' stay in the same order as in SaveLotMSAData.
        ''' </summary>
        Public Function BeginSaveLotMSAData(ByVal lngLotID As Long, ByVal intBreed As Integer, ByVal blnHGP As Boolean, ByVal blnRinse As Boolean, ByVal blnMFV As Boolean, ByVal strHung As String, ByVal blnSaleyard As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveLotMSAData", New Object() {lngLotID, intBreed, blnHGP, blnRinse, blnMFV, strHung, blnSaleyard}, callback, asyncState)
        End Function
        
        Public Function EndSaveLotMSAData(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' The largest request in this class: 18 carcass values keyed by kill number, with a
        ''' Boolean reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/SaveCarcassMSAData", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveCarcassMSAData(ByVal lngKillNumber As Long, ByVal strDNABarcode As String, ByVal sngLoinTemp As Single, ByVal intOSS As Integer, ByVal intEMA As Integer, ByVal intHumpHeight As Integer, ByVal strMeatColour As String, ByVal intFatColour As Integer, ByVal sngPHU As Single, ByVal sngAUSMB As Single, ByVal intMB As Integer, ByVal sngRibFat As Single, ByVal intRib As Integer, ByVal intGradeCode As Integer, ByVal intHidePullerDamage As Integer, ByVal intFailMisc As Integer, ByVal blnFatDist As Boolean, ByVal intOperator As Integer) As Boolean
            ' Eighteen boxed values mixing Long, String, Single, Integer and Boolean follow
            ' signature order. Several adjacent parameters share a type, for example intOSS,
            ' intEMA and intHumpHeight, so a misordered array would still serialize and would put
            ' values under the wrong names without any error.
            Dim results() As Object = Me.Invoke("SaveCarcassMSAData", New Object() {lngKillNumber, strDNABarcode, sngLoinTemp, intOSS, intEMA, intHumpHeight, strMeatColour, intFatColour, sngPHU, sngAUSMB, intMB, sngRibFat, intRib, intGradeCode, intHidePullerDamage, intFailMisc, blnFatDist, intOperator})
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Twenty parameters: the 18 carcass values in the same order as SaveCarcassMSAData, then
        ''' callback and asyncState.
        ''' </summary>
        Public Function BeginSaveCarcassMSAData(ByVal lngKillNumber As Long, ByVal strDNABarcode As String, ByVal sngLoinTemp As Single, ByVal intOSS As Integer, ByVal intEMA As Integer, ByVal intHumpHeight As Integer, ByVal strMeatColour As String, ByVal intFatColour As Integer, ByVal sngPHU As Single, ByVal sngAUSMB As Single, ByVal intMB As Integer, ByVal sngRibFat As Single, ByVal intRib As Integer, ByVal intGradeCode As Integer, ByVal intHidePullerDamage As Integer, ByVal intFailMisc As Integer, ByVal blnFatDist As Boolean, ByVal intOperator As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveCarcassMSAData", New Object() {lngKillNumber, strDNABarcode, sngLoinTemp, intOSS, intEMA, intHumpHeight, strMeatColour, intFatColour, sngPHU, sngAUSMB, intMB, sngRibFat, intRib, intGradeCode, intHidePullerDamage, intFailMisc, blnFatDist, intOperator}, callback, asyncState)
        End Function
        
        Public Function EndSaveCarcassMSAData(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Two values, the kill number and the boning group text. The text is sent as given, with
        ''' no trimming or validation here.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/SaveCarcassBoningGroup", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveCarcassBoningGroup(ByVal lngKillNumber As Long, ByVal strBoningGroup As String) As Boolean
            Dim results() As Object = Me.Invoke("SaveCarcassBoningGroup", New Object() {lngKillNumber, strBoningGroup})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginSaveCarcassBoningGroup(ByVal lngKillNumber As Long, ByVal strBoningGroup As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveCarcassBoningGroup", New Object() {lngKillNumber, strBoningGroup}, callback, asyncState)
        End Function
        
        Public Function EndSaveCarcassBoningGroup(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Returns the service's carcass data for one kill number as one unparsed string.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/GetCarcassMSAData", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCarcassMSAData(ByVal lngKillNumber As Long) As String
            Dim results() As Object = Me.Invoke("GetCarcassMSAData", New Object() {lngKillNumber})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetCarcassMSAData(ByVal lngKillNumber As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetCarcassMSAData", New Object() {lngKillNumber}, callback, asyncState)
        End Function
        
        Public Function EndGetCarcassMSAData(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Boolean check by kill number. A caller can run it before SaveCarcassMSAData or
        ''' GetCarcassWeight; nothing in this class enforces that order.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/CheckCarcassExists", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckCarcassExists(ByVal lngKillNumber As Long) As Boolean
            Dim results() As Object = Me.Invoke("CheckCarcassExists", New Object() {lngKillNumber})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginCheckCarcassExists(ByVal lngKillNumber As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CheckCarcassExists", New Object() {lngKillNumber}, callback, asyncState)
        End Function
        
        Public Function EndCheckCarcassExists(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' strSide is sent exactly as passed, including its case and any spaces, because the proxy
        ''' does not interpret it. The reply is a Single.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/GetCarcassWeight", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCarcassWeight(ByVal lngKillNumber As Long, ByVal strSide As String) As Single
            Dim results() As Object = Me.Invoke("GetCarcassWeight", New Object() {lngKillNumber, strSide})
            ' CType yields the Single read from the reply, which keeps Single precision, about
            ' seven significant digits.
            Return CType(results(0),Single)
        End Function
        
        Public Function BeginGetCarcassWeight(ByVal lngKillNumber As Long, ByVal strSide As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetCarcassWeight", New Object() {lngKillNumber, strSide}, callback, asyncState)
        End Function
        
        Public Function EndGetCarcassWeight(ByVal asyncResult As System.IAsyncResult) As Single
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Single)
        End Function
        
        ''' <summary>
        ''' The request element takes its name from this parameter, and XML names are
        ''' case-sensitive. lngKillnumber is therefore sent under a different name than the
        ''' lngKillNumber used by the other calls, and must not be respelled unless the service
        ''' expects the new name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/GetGradedCount", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetGradedCount(ByVal lngKillnumber As Long) As String
            Dim results() As Object = Me.Invoke("GetGradedCount", New Object() {lngKillnumber})
            ' The graded count arrives as a String, not a number, so arithmetic on it needs a
            ' conversion by the caller.
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetGradedCount(ByVal lngKillnumber As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetGradedCount", New Object() {lngKillnumber}, callback, asyncState)
        End Function
        
        Public Function EndGetGradedCount(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Sends an order number together with a whole DataSet and returns the service's Boolean
        ''' answer.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/UploadOrderPicked", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UploadOrderPicked(ByVal lngOrderNumber As Long, ByVal dsOrderData As System.Data.DataSet) As Boolean
            ' The DataSet is written into the request as XML that carries its schema together with
            ' its rows, so request size grows with the number of rows and columns.
            Dim results() As Object = Me.Invoke("UploadOrderPicked", New Object() {lngOrderNumber, dsOrderData})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginUploadOrderPicked(ByVal lngOrderNumber As Long, ByVal dsOrderData As System.Data.DataSet, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UploadOrderPicked", New Object() {lngOrderNumber, dsOrderData}, callback, asyncState)
        End Function
        
        Public Function EndUploadOrderPicked(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' The search text is sent unchanged. An empty string is still a valid value and is sent as
        ''' an empty element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/SearchCustomerByString", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchCustomerByString(ByVal strSearch As String) As String
            ' Any wildcard or matching rules for strSearch are applied by the service, not here.
            Dim results() As Object = Me.Invoke("SearchCustomerByString", New Object() {strSearch})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginSearchCustomerByString(ByVal strSearch As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SearchCustomerByString", New Object() {strSearch}, callback, asyncState)
        End Function
        
        Public Function EndSearchCustomerByString(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Argument order is text, Integer, Long, text, with the operator code second. In
        ''' InsertNewGoodsReceived and InsertNewGoodsDespatched the operator code comes last.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/InsertNewDelivery", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function InsertNewDelivery(ByVal strTruckRego As String, ByVal intOperatorCode As Integer, ByVal lngCustomerID As Long, ByVal strNote As String) As Long
            Dim results() As Object = Me.Invoke("InsertNewDelivery", New Object() {strTruckRego, intOperatorCode, lngCustomerID, strNote})
            ' The Long id the service returns is passed through as is; this class performs no
            ' range or zero check on it.
            Return CType(results(0),Long)
        End Function
        
        Public Function BeginInsertNewDelivery(ByVal strTruckRego As String, ByVal intOperatorCode As Integer, ByVal lngCustomerID As Long, ByVal strNote As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("InsertNewDelivery", New Object() {strTruckRego, intOperatorCode, lngCustomerID, strNote}, callback, asyncState)
        End Function
        
        Public Function EndInsertNewDelivery(ByVal asyncResult As System.IAsyncResult) As Long
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Long)
        End Function
        
        ''' <summary>
        ''' Four values with the operator code last: order number, supplier, note, operator. The
        ''' Long reply comes back unchecked.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/InsertNewGoodsReceived", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function InsertNewGoodsReceived(ByVal strOrderNo As String, ByVal strSupplier As String, ByVal strNote As String, ByVal intOperatorCode As Integer) As Long
            Dim results() As Object = Me.Invoke("InsertNewGoodsReceived", New Object() {strOrderNo, strSupplier, strNote, intOperatorCode})
            Return CType(results(0),Long)
        End Function
        
        Public Function BeginInsertNewGoodsReceived(ByVal strOrderNo As String, ByVal strSupplier As String, ByVal strNote As String, ByVal intOperatorCode As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("InsertNewGoodsReceived", New Object() {strOrderNo, strSupplier, strNote, intOperatorCode}, callback, asyncState)
        End Function
        
        Public Function EndInsertNewGoodsReceived(ByVal asyncResult As System.IAsyncResult) As Long
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Long)
        End Function
        
        ''' <summary>
        ''' Same shape as InsertNewGoodsReceived, but the second string is a customer instead of a
        ''' supplier, and the call goes to a different operation name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/InsertNewGoodsDespatched", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function InsertNewGoodsDespatched(ByVal strOrderNo As String, ByVal strCustomer As String, ByVal strNote As String, ByVal intOperatorCode As Integer) As Long
            Dim results() As Object = Me.Invoke("InsertNewGoodsDespatched", New Object() {strOrderNo, strCustomer, strNote, intOperatorCode})
            Return CType(results(0),Long)
        End Function
        
        Public Function BeginInsertNewGoodsDespatched(ByVal strOrderNo As String, ByVal strCustomer As String, ByVal strNote As String, ByVal intOperatorCode As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("InsertNewGoodsDespatched", New Object() {strOrderNo, strCustomer, strNote, intOperatorCode}, callback, asyncState)
        End Function
        
        Public Function EndInsertNewGoodsDespatched(ByVal asyncResult As System.IAsyncResult) As Long
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Long)
        End Function
        
        ''' <summary>
        ''' DataSet first and Long second, the reverse of UploadOrderPicked. Because the types
        ''' differ, a swapped argument fails at compile time.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/InsertNewOrder", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function InsertNewOrder(ByVal dsOrder As System.Data.DataSet, ByVal lngCompanyID As Long) As Boolean
            ' As in every call here, the DataSet sits whole in one array slot; its tables are not
            ' spread into separate arguments.
            Dim results() As Object = Me.Invoke("InsertNewOrder", New Object() {dsOrder, lngCompanyID})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginInsertNewOrder(ByVal dsOrder As System.Data.DataSet, ByVal lngCompanyID As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("InsertNewOrder", New Object() {dsOrder, lngCompanyID}, callback, asyncState)
        End Function
        
        Public Function EndInsertNewOrder(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' The whole statement is sent as one string element. The proxy adds nothing and escapes
        ''' only what XML requires, so the service receives exactly the characters passed.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/ExecuteSQLStatement", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ExecuteSQLStatement(ByVal strSQL As String) As Boolean
            ' True or False is the service's verdict on the statement. Transport errors and faults
            ' throw instead of returning False.
            Dim results() As Object = Me.Invoke("ExecuteSQLStatement", New Object() {strSQL})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginExecuteSQLStatement(ByVal strSQL As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ExecuteSQLStatement", New Object() {strSQL}, callback, asyncState)
        End Function
        
        Public Function EndExecuteSQLStatement(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Same shape as ExecuteSQLStatement, but it goes to a separate operation, so the two
        ''' cannot be swapped without changing which service method runs the text.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/ExecuteSQLStatementSMS", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ExecuteSQLStatementSMS(ByVal strSQL As String) As Boolean
            Dim results() As Object = Me.Invoke("ExecuteSQLStatementSMS", New Object() {strSQL})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginExecuteSQLStatementSMS(ByVal strSQL As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ExecuteSQLStatementSMS", New Object() {strSQL}, callback, asyncState)
        End Function
        
        Public Function EndExecuteSQLStatementSMS(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Names a connection and three commands as strings, sends the DataSet, and types TableName
        ''' as Object. The XML form of TableName therefore depends on the runtime type of the value
        ''' passed, and only types the serializer knows can be sent.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/UpdateDataSet", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateDataSet(ByVal ConnectionName As String, ByVal insertCommandName As String, ByVal deleteCommandName As String, ByVal updateCommandName As String, ByVal ds As System.Data.DataSet, ByVal TableName As Object) As Boolean
            ' Six slots in signature order. The three command names are adjacent Strings, so
            ' mixing them up compiles, serializes and goes unnoticed until the service uses them.
            Dim results() As Object = Me.Invoke("UpdateDataSet", New Object() {ConnectionName, insertCommandName, deleteCommandName, updateCommandName, ds, TableName})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginUpdateDataSet(ByVal ConnectionName As String, ByVal insertCommandName As String, ByVal deleteCommandName As String, ByVal updateCommandName As String, ByVal ds As System.Data.DataSet, ByVal TableName As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateDataSet", New Object() {ConnectionName, insertCommandName, deleteCommandName, updateCommandName, ds, TableName}, callback, asyncState)
        End Function
        
        Public Function EndUpdateDataSet(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' selectCommandParms is an Object array. Each item is serialized with a type marker for
        ''' its runtime type, so numbers, text and dates can be mixed, as long as each item has a
        ''' type the serializer recognises.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/GetDataSet", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDataSet(ByVal ConnectionName As String, ByVal selectCommandName As String, ByVal selectCommandParms() As Object) As System.Data.DataSet
            ' selectCommandParms fills a single slot of the outer array; it is not spread into it.
            ' The outer array has exactly three elements whatever the length of the inner one.
            Dim results() As Object = Me.Invoke("GetDataSet", New Object() {ConnectionName, selectCommandName, selectCommandParms})
            ' CType hands back the DataSet rebuilt from the reply's schema and rows. It is a new
            ' object, unrelated to any DataSet the caller already holds.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginGetDataSet(ByVal ConnectionName As String, ByVal selectCommandName As String, ByVal selectCommandParms() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetDataSet", New Object() {ConnectionName, selectCommandName, selectCommandParms}, callback, asyncState)
        End Function
        
        Public Function EndGetDataSet(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Takes only statement text and no connection name, unlike GetDataSet, which passes a
        ''' connection name and command name separately.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/GetDataSet2", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDataSet2(ByVal strSQL As String) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GetDataSet2", New Object() {strSQL})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginGetDataSet2(ByVal strSQL As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetDataSet2", New Object() {strSQL}, callback, asyncState)
        End Function
        
        Public Function EndGetDataSet2(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Same shape as GetDataSet2, but it targets a separate operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/GetDataSetSMS", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDataSetSMS(ByVal strSQL As String) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GetDataSetSMS", New Object() {strSQL})
            ' The DataSet is built from the reply's XML, so its tables and column types come from
            ' the schema the service sent.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginGetDataSetSMS(ByVal strSQL As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetDataSetSMS", New Object() {strSQL}, callback, asyncState)
        End Function
        
        Public Function EndGetDataSetSMS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Connection name, procedure name and an Object array of parameters, with an Integer reply
        ''' from the service.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/ExecuteNonQuery", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ExecuteNonQuery(ByVal ConnectionName As String, ByVal spName As String, ByVal spParms() As Object) As Integer
            ' As in GetDataSet, spParms is nested in one slot, so the outer array always has three
            ' elements.
            Dim results() As Object = Me.Invoke("ExecuteNonQuery", New Object() {ConnectionName, spName, spParms})
            Return CType(results(0),Integer)
        End Function
        
        Public Function BeginExecuteNonQuery(ByVal ConnectionName As String, ByVal spName As String, ByVal spParms() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ExecuteNonQuery", New Object() {ConnectionName, spName, spParms}, callback, asyncState)
        End Function
        
        Public Function EndExecuteNonQuery(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Quantity and weight are both Single, so a quantity such as 12 goes out as a floating
        ''' value. The Long reply is returned unchecked.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/InsertNewPallet", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function InsertNewPallet(ByVal strProductCode As String, ByVal sngQuantity As Single, ByVal sngWeight As Single, ByVal intOperatorCode As Integer) As Long
            Dim results() As Object = Me.Invoke("InsertNewPallet", New Object() {strProductCode, sngQuantity, sngWeight, intOperatorCode})
            Return CType(results(0),Long)
        End Function
        
        Public Function BeginInsertNewPallet(ByVal strProductCode As String, ByVal sngQuantity As Single, ByVal sngWeight As Single, ByVal intOperatorCode As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("InsertNewPallet", New Object() {strProductCode, sngQuantity, sngWeight, intOperatorCode}, callback, asyncState)
        End Function
        
        Public Function EndInsertNewPallet(ByVal asyncResult As System.IAsyncResult) As Long
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Long)
        End Function
        
        ''' <summary>
        ''' Sends the pallet id and returns the service's Boolean. Whatever the label output is, it
        ''' happens on the service side; nothing here touches a local printer.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/PrintPalletLabel", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PrintPalletLabel(ByVal lngPalletID As Long) As Boolean
            Dim results() As Object = Me.Invoke("PrintPalletLabel", New Object() {lngPalletID})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginPrintPalletLabel(ByVal lngPalletID As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("PrintPalletLabel", New Object() {lngPalletID}, callback, asyncState)
        End Function
        
        Public Function EndPrintPalletLabel(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Same shape as PrintPalletLabel, keyed by batch id.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/PrintBatchLabel", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PrintBatchLabel(ByVal lngBatchID As Long) As Boolean
            Dim results() As Object = Me.Invoke("PrintBatchLabel", New Object() {lngBatchID})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginPrintBatchLabel(ByVal lngBatchID As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("PrintBatchLabel", New Object() {lngBatchID}, callback, asyncState)
        End Function
        
        Public Function EndPrintBatchLabel(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Same shape again, keyed by customer id.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/PrintCustomerLabel", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PrintCustomerLabel(ByVal lngCustomerID As Long) As Boolean
            Dim results() As Object = Me.Invoke("PrintCustomerLabel", New Object() {lngCustomerID})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginPrintCustomerLabel(ByVal lngCustomerID As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("PrintCustomerLabel", New Object() {lngCustomerID}, callback, asyncState)
        End Function
        
        Public Function EndPrintCustomerLabel(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Sends only the pallet id; any recalculated totals are not returned, only a Boolean.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/CalcPalletTotals", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CalcPalletTotals(ByVal lngPalletID As Long) As Boolean
            Dim results() As Object = Me.Invoke("CalcPalletTotals", New Object() {lngPalletID})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginCalcPalletTotals(ByVal lngPalletID As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CalcPalletTotals", New Object() {lngPalletID}, callback, asyncState)
        End Function
        
        Public Function EndCalcPalletTotals(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Ten values: product code, EAN as Long, grade, fresh flag, package code, pieces, weight,
        ''' export flag, carton flag and operator.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/InsertBoningRoomTransactionLimited", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function InsertBoningRoomTransactionLimited(ByVal strProductCode As String, ByVal lngProductEAN As Long, ByVal strGradeCode As String, ByVal blnFresh As Boolean, ByVal strPackageCode As String, ByVal intPieces As Integer, ByVal sngWeight As Single, ByVal blnExport As Boolean, ByVal blnCarton As Boolean, ByVal intOperator As Integer) As Long
            ' blnFresh, blnExport and blnCarton are Booleans spread across the list, so a
            ' misplaced one still serializes without any error. Keep the array in signature order.
            Dim results() As Object = Me.Invoke("InsertBoningRoomTransactionLimited", New Object() {strProductCode, lngProductEAN, strGradeCode, blnFresh, strPackageCode, intPieces, sngWeight, blnExport, blnCarton, intOperator})
            Return CType(results(0),Long)
        End Function
        
        ''' <summary>
        ''' The same ten values in the same order, followed by callback and asyncState, twelve
        ''' parameters in all.
        ''' </summary>
        Public Function BeginInsertBoningRoomTransactionLimited(ByVal strProductCode As String, ByVal lngProductEAN As Long, ByVal strGradeCode As String, ByVal blnFresh As Boolean, ByVal strPackageCode As String, ByVal intPieces As Integer, ByVal sngWeight As Single, ByVal blnExport As Boolean, ByVal blnCarton As Boolean, ByVal intOperator As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("InsertBoningRoomTransactionLimited", New Object() {strProductCode, lngProductEAN, strGradeCode, blnFresh, strPackageCode, intPieces, sngWeight, blnExport, blnCarton, intOperator}, callback, asyncState)
        End Function
        
        Public Function EndInsertBoningRoomTransactionLimited(ByVal asyncResult As System.IAsyncResult) As Long
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Long)
        End Function
        
        ''' <summary>
        ''' Parameterless operation with no return value.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/ProcessGoodsReceived", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub ProcessGoodsReceived()
            ' The result array is discarded because there is no return value. The call still
            ' blocks until the reply, and a fault still throws.
            Me.Invoke("ProcessGoodsReceived", New Object(-1) {})
        End Sub
        
        Public Function BeginProcessGoodsReceived(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ProcessGoodsReceived", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Has no value to return but must still be called with the IAsyncResult from
        ''' BeginProcessGoodsReceived, since that is where completion is awaited and any fault is
        ''' rethrown.
        ''' </summary>
        Public Sub EndProcessGoodsReceived(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/ProcessGoodsDespatched", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub ProcessGoodsDespatched()
            ' Same pattern as ProcessGoodsReceived: empty argument array, blocking call, result
            ' ignored.
            Me.Invoke("ProcessGoodsDespatched", New Object(-1) {})
        End Sub
        
        Public Function BeginProcessGoodsDespatched(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ProcessGoodsDespatched", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Sub EndProcessGoodsDespatched(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/ProcessSubOperation", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub ProcessSubOperation()
            ' Same pattern again; only the operation name differs.
            Me.Invoke("ProcessSubOperation", New Object(-1) {})
        End Sub
        
        Public Function BeginProcessSubOperation(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ProcessSubOperation", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Sub EndProcessSubOperation(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        ''' <summary>
        ''' Order id plus a print quantity, with no return value. Success shows only as the absence
        ''' of an exception.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/SMSPrintCustomerOrderDetails", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SMSPrintCustomerOrderDetails(ByVal lngOrderID As Long, ByVal intQTYPrint As Integer)
            ' intQTYPrint is sent as given; the proxy does not reject zero or negative values.
            Me.Invoke("SMSPrintCustomerOrderDetails", New Object() {lngOrderID, intQTYPrint})
        End Sub
        
        Public Function BeginSMSPrintCustomerOrderDetails(ByVal lngOrderID As Long, ByVal intQTYPrint As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SMSPrintCustomerOrderDetails", New Object() {lngOrderID, intQTYPrint}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must be called to learn whether the request failed, since there is no return value to
        ''' inspect.
        ''' </summary>
        Public Sub EndSMSPrintCustomerOrderDetails(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        ''' <summary>
        ''' Sends the RFID text and returns a DataSet rebuilt from the reply, whose tables are
        ''' whatever the service put in it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/CheckNLISExceptions", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckNLISExceptions(ByVal strRFID As String) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("CheckNLISExceptions", New Object() {strRFID})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginCheckNLISExceptions(ByVal strRFID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CheckNLISExceptions", New Object() {strRFID}, callback, asyncState)
        End Function
        
        Public Function EndCheckNLISExceptions(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' The declared return type is Object, because the reply has no fixed type in this class's
        ''' signature.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/UpdateProductLevelCount", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateProductLevelCount(ByVal strProductCode As String, ByVal sngWeight As Single, ByVal sngCount As Single) As Object
            Dim results() As Object = Me.Invoke("UpdateProductLevelCount", New Object() {strProductCode, sngWeight, sngCount})
            ' results(0) is returned uncast, so callers must test its runtime type themselves
            ' before using it.
            Return results(0)
        End Function
        
        Public Function BeginUpdateProductLevelCount(ByVal strProductCode As String, ByVal sngWeight As Single, ByVal sngCount As Single, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateProductLevelCount", New Object() {strProductCode, sngWeight, sngCount}, callback, asyncState)
        End Function
        
        Public Function EndUpdateProductLevelCount(ByVal asyncResult As System.IAsyncResult) As Object
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Returned uncast just as in UpdateProductLevelCount, so both paths give the caller
            ' the same object type.
            Return results(0)
        End Function
        
        ''' <summary>
        ''' Despite taking a product code, the reply is a DataSet and not a single date value.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/GetProductDate", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetProductDate(ByVal strProductCode As String) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GetProductDate", New Object() {strProductCode})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginGetProductDate(ByVal strProductCode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetProductDate", New Object() {strProductCode}, callback, asyncState)
        End Function
        
        Public Function EndGetProductDate(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Takes a Date and returns a DataSet.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/DownloadTablesLotInformation", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DownloadTablesLotInformation(ByVal dt As Date) As System.Data.DataSet
            ' The Date is written as an XML dateTime value, so its time of day is sent along with
            ' the day.
            Dim results() As Object = Me.Invoke("DownloadTablesLotInformation", New Object() {dt})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginDownloadTablesLotInformation(ByVal dt As Date, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DownloadTablesLotInformation", New Object() {dt}, callback, asyncState)
        End Function
        
        Public Function EndDownloadTablesLotInformation(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Sends a DataSet and returns results(0) uncast as Object, like UpdateProductLevelCount.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/UploadNewMobileOrders", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UploadNewMobileOrders(ByVal ds As System.Data.DataSet) As Object
            Dim results() As Object = Me.Invoke("UploadNewMobileOrders", New Object() {ds})
            Return results(0)
        End Function
        
        Public Function BeginUploadNewMobileOrders(ByVal ds As System.Data.DataSet, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UploadNewMobileOrders", New Object() {ds}, callback, asyncState)
        End Function
        
        Public Function EndUploadNewMobileOrders(ByVal asyncResult As System.IAsyncResult) As Object
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return results(0)
        End Function
        
        ''' <summary>
        ''' DataSet plus a Date, with an uncast Object reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/UploadFixedCustomerOrder", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UploadFixedCustomerOrder(ByVal ds As System.Data.DataSet, ByVal dteDate As Date) As Object
            Dim results() As Object = Me.Invoke("UploadFixedCustomerOrder", New Object() {ds, dteDate})
            Return results(0)
        End Function
        
        Public Function BeginUploadFixedCustomerOrder(ByVal ds As System.Data.DataSet, ByVal dteDate As Date, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UploadFixedCustomerOrder", New Object() {ds, dteDate}, callback, asyncState)
        End Function
        
        Public Function EndUploadFixedCustomerOrder(ByVal asyncResult As System.IAsyncResult) As Object
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return results(0)
        End Function
        
        ''' <summary>
        ''' Sends the RFID, five upload values and an Integer dentition, and returns a string array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/CheckNLISExceptionsKnockingBox", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckNLISExceptionsKnockingBox(ByVal strRFID As String, ByVal upRFID As String, ByVal upSex As String, ByVal upDentition As Integer, ByVal upEarTag As String, ByVal upNote As String) As String()
            Dim results() As Object = Me.Invoke("CheckNLISExceptionsKnockingBox", New Object() {strRFID, upRFID, upSex, upDentition, upEarTag, upNote})
            ' CType returns the deserialized array itself, whose length the service decides, so
            ' callers should check Length before indexing into it.
            Return CType(results(0),String())
        End Function
        
        Public Function BeginCheckNLISExceptionsKnockingBox(ByVal strRFID As String, ByVal upRFID As String, ByVal upSex As String, ByVal upDentition As Integer, ByVal upEarTag As String, ByVal upNote As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CheckNLISExceptionsKnockingBox", New Object() {strRFID, upRFID, upSex, upDentition, upEarTag, upNote}, callback, asyncState)
        End Function
        
        Public Function EndCheckNLISExceptionsKnockingBox(ByVal asyncResult As System.IAsyncResult) As String()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String())
        End Function
        
        ''' <summary>
        ''' Sends the whole products DataSet and returns the service's reply text unchanged.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/Sync_Products_Dataset", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Sync_Products_Dataset(ByVal dsProducts As System.Data.DataSet) As String
            Dim results() As Object = Me.Invoke("Sync_Products_Dataset", New Object() {dsProducts})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginSync_Products_Dataset(ByVal dsProducts As System.Data.DataSet, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("Sync_Products_Dataset", New Object() {dsProducts}, callback, asyncState)
        End Function
        
        Public Function EndSync_Products_Dataset(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Unlike Sync_Products_Dataset, this sends a lone DataTable. A DataTable can be serialized
        ''' only when its TableName is set, so an unnamed table makes Invoke throw before anything
        ''' is sent.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//IXRORIOWebServices/Sync_Products_DataTable", RequestNamespace:="http://tempuri.org//IXRORIOWebServices", ResponseNamespace:="http://tempuri.org//IXRORIOWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Sync_Products_DataTable(ByVal dt As System.Data.DataTable) As String
            ' The DataTable, like the DataSet in the call above, goes out with its schema and
            ' rows.
            Dim results() As Object = Me.Invoke("Sync_Products_DataTable", New Object() {dt})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginSync_Products_DataTable(ByVal dt As System.Data.DataTable, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("Sync_Products_DataTable", New Object() {dt}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Casts index 0 to String, matching the blocking Sync_Products_DataTable.
        ''' </summary>
        Public Function EndSync_Products_DataTable(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
    End Class
    
End Namespace
