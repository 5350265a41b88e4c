Option Strict Off
Option Explicit On


Namespace GALRIVANServices
    
    ''' <summary>
    ''' The request body has no members, so the request carries only an empty element in the
    ''' service's data contract namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://www.softwareupdates.example/")>  _
    Public Class LatestSQLdbCopyVersionRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
    End Class
    
    ''' <summary>
    ''' With IsWrapped false, the message body holds the Body member's element directly, with no
    ''' extra wrapper element named after this class.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class LatestSQLdbCopyVersionResponse
        
        ''' <summary>
        ''' Name and Namespace give the XML element that Body is read from and written to; Order 0
        ''' puts it first in the body.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="LatestSQLdbCopyVersionResponse", Namespace:="http://www.softwareupdates.example/", Order:=0)>  _
        Public Body As SQLdbCopy.GALRIVANServices.LatestSQLdbCopyVersionResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Builds a response around a body that already exists.
        ''' </summary>
        Public Sub New(ByVal Body As SQLdbCopy.GALRIVANServices.LatestSQLdbCopyVersionResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
End Namespace
