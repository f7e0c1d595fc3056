' Six event-argument classes carry the outcome of asynchronous parameter lookups to completion
' handlers. Each one pairs an object array of returned values with the error, cancellation flag
' and caller token held by the AsyncCompletedEventArgs base. The classes share one shape and
' differ only in the response type that the first array element is cast to. The constructors are
' Friend, so only code in the same assembly can build these objects, and handlers can only read
' them. Reading Result checks the base state first, so a failed or cancelled call shows up as an
' exception rather than as an empty value.
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WSFEHOMO
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FEParamGetTiposOpcionalCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the values the call returned, as handed in; Result reads index 0 and nothing else.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Hands exception, cancelled and userState to the base class, which exposes them as Error,
        ''' Cancelled and UserState for the handler.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As OpcionalTipoResponse
            Get
                ' Throws a TargetInvocationException wrapping Error if the call failed, or an
                ' InvalidOperationException if it was cancelled, before the array is touched.
                Me.RaiseExceptionIfNecessary
                ' A Nothing element yields Nothing, and an element of any other type raises
                ' InvalidCastException.
                Return CType(Me.results(0),OpcionalTipoResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FEParamGetTiposConceptoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The array reference is stored, not copied, so a later change to the caller's array
            ' is visible through Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As ConceptoTipoResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' An empty array fails here with IndexOutOfRangeException, and a Nothing array
                ' fails with NullReferenceException, since neither case is checked.
                Return CType(Me.results(0),ConceptoTipoResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FEParamGetPtosVentaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Passing Nothing for exception and False for cancelled marks a successful call, which
        ''' lets Result reach the array.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As FEPtoVentaResponse
            Get
                ' Reading Result repeatedly repeats this check each time, so after a failure every
                ' read throws again.
                Me.RaiseExceptionIfNecessary
                ' Index 0 must hold a FEPtoVentaResponse or Nothing for this cast to succeed.
                Return CType(Me.results(0),FEPtoVentaResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FEParamGetTiposCbteCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The field is assigned only after the base constructor has stored the status values.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As CbteTipoResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' The same cast-first-element step as the other classes, with CbteTipoResponse as
                ' the target type.
                Return CType(Me.results(0),CbteTipoResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FEParamGetTiposDocCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Keeping results as Object() lets every class store its data the same way; only the
            ' Result cast below is typed.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As DocTipoResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' A successful call with an empty result list still needs a DocTipoResponse or
                ' Nothing at index 0.
                Return CType(Me.results(0),DocTipoResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FEParamGetTiposPaisesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As FEPaisResponse
            Get
                ' UserState stays readable even when this check throws, so a handler can match a
                ' failed call to its request.
                Me.RaiseExceptionIfNecessary
                ' Returns the element typed as FEPaisResponse; the other entries of the array are
                ' ignored.
                Return CType(Me.results(0),FEPaisResponse)
            End Get
        End Property
    End Class
    
End Namespace
