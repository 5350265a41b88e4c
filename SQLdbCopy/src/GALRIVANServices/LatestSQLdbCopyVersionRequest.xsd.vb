' Client-side proxy for a SOAP service that reports the latest SQLdbCopy version as a string. A
' request message class carries a body object, a response body class carries the result string,
' and an interface with one operation ties the service's action name to the message types. The
' client class implements that interface on top of the WCF ClientBase, so its calls go through a
' channel built from the chosen endpoint configuration or binding. The parameterless call wraps an
' empty body in a request, sends it, and returns only the string from the reply.
Option Strict Off
Option Explicit On


Namespace GALRIVANServices
    
    ''' <summary>
    ''' IsWrapped false makes the Body member itself the SOAP body element, named
    ''' LatestSQLdbCopyVersion in the service namespace, with no extra wrapper element around it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class LatestSQLdbCopyVersionRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="LatestSQLdbCopyVersion", Namespace:="http://www.softwareupdates.example/", Order:=0)>  _
        Public Body As SQLdbCopy.GALRIVANServices.LatestSQLdbCopyVersionRequestBody
        
        ''' <summary>
        ''' Leaves Body as Nothing, so a caller using this constructor must set Body before sending.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As SQLdbCopy.GALRIVANServices.LatestSQLdbCopyVersionRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Holds the reply payload, serialized under the same service namespace as the request.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://www.softwareupdates.example/")>  _
    Public Class LatestSQLdbCopyVersionResponseBody
        
        ''' <summary>
        ''' With EmitDefaultValue false, a Nothing result is left out of the XML, and a reply
        ''' missing this element leaves the field Nothing after reading.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public LatestSQLdbCopyVersionResult As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal LatestSQLdbCopyVersionResult As String)
            MyBase.New
            Me.LatestSQLdbCopyVersionResult = LatestSQLdbCopyVersionResult
        End Sub
    End Class
    
    ''' <summary>
    ''' ConfigurationName is the contract name that endpoint entries in the application
    ''' configuration must use for this client to find them.
    ''' </summary>
    <System.ServiceModel.ServiceContractAttribute(Namespace:="http://www.softwareupdates.example/", ConfigurationName:="GALRIVANServices.SoftwareVersionsSoap"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Interface SoftwareVersionsSoap
        
        ''' <summary>
        ''' The Action must match the SOAPAction the service expects, while ReplyAction "*" accepts
        ''' a reply carrying any action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.softwareupdates.example/LatestSQLdbCopyVersion", ReplyAction:="*")>  _
        Function LatestSQLdbCopyVersion(ByVal request As SQLdbCopy.GALRIVANServices.LatestSQLdbCopyVersionRequest) As SQLdbCopy.GALRIVANServices.LatestSQLdbCopyVersionResponse
    End Interface
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class SoftwareVersionsSoapClient
        Inherits System.ServiceModel.ClientBase(Of SQLdbCopy.GALRIVANServices.SoftwareVersionsSoap)
        Implements SQLdbCopy.GALRIVANServices.SoftwareVersionsSoap
        
        ''' <summary>
        ''' Uses the endpoint for this contract from the application configuration, so a matching
        ''' entry must exist there.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the client from code alone, with no configuration entry needed.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function LatestSQLdbCopyVersion(ByVal request As SQLdbCopy.GALRIVANServices.LatestSQLdbCopyVersionRequest) As SQLdbCopy.GALRIVANServices.LatestSQLdbCopyVersionResponse Implements SQLdbCopy.GALRIVANServices.SoftwareVersionsSoap.LatestSQLdbCopyVersion
            ' Sends the request unchanged over the channel that ClientBase keeps for this client.
            Return MyBase.Channel.LatestSQLdbCopyVersion(request)
        End Function
        
        Public Overloads Function LatestSQLdbCopyVersion() As String
            ' The request body has no members set here, so the service gets an empty
            ' LatestSQLdbCopyVersion element.
            Dim inValue As SQLdbCopy.GALRIVANServices.LatestSQLdbCopyVersionRequest = New SQLdbCopy.GALRIVANServices.LatestSQLdbCopyVersionRequest()
            inValue.Body = New SQLdbCopy.GALRIVANServices.LatestSQLdbCopyVersionRequestBody()
            ' The interface cast sends the call to the Implements overload above, which forwards
            ' it to the channel.
            Dim retVal As SQLdbCopy.GALRIVANServices.LatestSQLdbCopyVersionResponse = CType(Me,SQLdbCopy.GALRIVANServices.SoftwareVersionsSoap).LatestSQLdbCopyVersion(inValue)
            ' Returns Nothing when the reply left out the result element.
            Return retVal.Body.LatestSQLdbCopyVersionResult
        End Function
    End Class
    
End Namespace
