Option Strict On
Option Explicit On


Namespace ServiceReference1
    
    ''' <summary>
    ''' Namespace is the XML namespace the messages for this contract are written in. It has to
    ''' match the service's namespace or the message elements will not line up. ConfigurationName
    ''' has to equal the contract attribute of an endpoint in the application config, or no client
    ''' can be built for this contract. The same rules hold for every interface in this file.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="http://www.certservice.example/", ConfigurationName:="ServiceReference1.CertificadosPortType")>  _
    Public Interface CertificadosPortType
        
        ''' <summary>
        ''' Action is sent as the SOAP action of the request. Every operation here uses the same
        ''' address and differs only in the text after '#', so that suffix is what tells the calls
        ''' apart. ReplyAction "*" accepts a reply carrying any action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="https://ra.certservice.example/test/WebService/soap-server_new.php#Certificados", ReplyAction:="*")>  _
        Function Certificados(ByVal request As ZenreFen.ServiceReference1.CertificadosRequest) As ZenreFen.ServiceReference1.CertificadosResponse
    End Interface
    
    ''' <summary>
    ''' Each interface here holds a single operation, so a client that needs several of these calls
    ''' opens one channel per contract, each with its own endpoint entry.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="http://www.certservice.example/", ConfigurationName:="ServiceReference1.CertificateVinculacionEmpresaPortType")>  _
    Public Interface CertificateVinculacionEmpresaPortType
        
        ''' <summary>
        ''' The action is split over two lines. The pieces join to end in
        ''' "#CertificateVinculacionEmpresa", and any space added at the join changes the action
        ''' that is sent.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="https://ra.certservice.example/test/WebService/soap-server_new.php#CertificateVinculacionE"& _ 
            "mpresa", ReplyAction:="*")>  _
        Function CertificateVinculacionEmpresa(ByVal request As ZenreFen.ServiceReference1.CertificateVinculacionEmpresaRequest) As ZenreFen.ServiceReference1.CertificateVinculacionEmpresaResponse
    End Interface
    
    ''' <summary>
    ''' The parameter and return types are qualified with ZenreFen. This file declares only
    ''' ServiceReference1, so they resolve only when ZenreFen is the project's root namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="http://www.certservice.example/", ConfigurationName:="ServiceReference1.ConsultarCertPortType")>  _
    Public Interface ConsultarCertPortType
        
        ''' <summary>
        ''' The URL inside Action is only an identifier written into the SOAP header. The address
        ''' the message is actually sent to comes from the endpoint configuration, not from this
        ''' string.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="https://ra.certservice.example/test/WebService/soap-server_new.php#ConsultarCert", ReplyAction:="*")>  _
        Function ConsultarCert(ByVal request As ZenreFen.ServiceReference1.ConsultarCertRequest) As ZenreFen.ServiceReference1.ConsultarCertResponse
    End Interface
    
    ''' <summary>
    ''' As with the other contracts, the call is synchronous: it blocks until the response message
    ''' arrives, or until the binding's timeout raises a TimeoutException.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="http://www.certservice.example/", ConfigurationName:="ServiceReference1.ConsultarSolicitudPortType")>  _
    Public Interface ConsultarSolicitudPortType
        
        ''' <summary>
        ''' SOAP actions are compared as exact text. Changing any character of this one, even its
        ''' case, produces a different action from "#ConsultarSolicitud".
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="https://ra.certservice.example/test/WebService/soap-server_new.php#ConsultarSolicitud", ReplyAction:="*")>  _
        Function ConsultarSolicitud(ByVal request As ZenreFen.ServiceReference1.ConsultarSolicitudRequest) As ZenreFen.ServiceReference1.ConsultarSolicitudResponse
    End Interface
    
    ''' <summary>
    ''' No CallbackContract is set, so the service cannot call into the client through this
    ''' contract, and each call is one request followed by one reply.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="http://www.certservice.example/", ConfigurationName:="ServiceReference1.DepartamentoPortType")>  _
    Public Interface DepartamentoPortType
        
        <System.ServiceModel.OperationContractAttribute(Action:="https://ra.certservice.example/test/WebService/soap-server_new.php#Departamento", ReplyAction:="*")>  _
        Function Departamento(ByVal request As ZenreFen.ServiceReference1.DepartamentoRequest) As ZenreFen.ServiceReference1.DepartamentoResponse
    End Interface
    
    ''' <summary>
    ''' FirmarOTP and Firmar are separate contracts with separate ConfigurationName values. Each
    ''' needs its own endpoint entry, even though their actions share the same URL prefix.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="http://www.certservice.example/", ConfigurationName:="ServiceReference1.FirmarOTPPortType")>  _
    Public Interface FirmarOTPPortType
        
        <System.ServiceModel.OperationContractAttribute(Action:="https://ra.certservice.example/test/WebService/soap-server_new.php#FirmarOTP", ReplyAction:="*")>  _
        Function FirmarOTP(ByVal request As ZenreFen.ServiceReference1.FirmarOTPRequest) As ZenreFen.ServiceReference1.FirmarOTPResponse
    End Interface
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="http://www.certservice.example/", ConfigurationName:="ServiceReference1.FirmarPortType")>  _
    Public Interface FirmarPortType
        
        ''' <summary>
        ''' The action here ends in "#Firmar", which is a prefix of "#FirmarOTP". Actions are
        ''' matched as whole strings, so the two operations never collide.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="https://ra.certservice.example/test/WebService/soap-server_new.php#Firmar", ReplyAction:="*")>  _
        Function Firmar(ByVal request As ZenreFen.ServiceReference1.FirmarRequest) As ZenreFen.ServiceReference1.FirmarResponse
    End Interface
    
    ''' <summary>
    ''' GeneratedCodeAttribute marks each interface as output of the System.ServiceModel tooling,
    ''' and code analysis treats such types as generated code.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="http://www.certservice.example/", ConfigurationName:="ServiceReference1.InvalidarOTPPortType")>  _
    Public Interface InvalidarOTPPortType
        
        <System.ServiceModel.OperationContractAttribute(Action:="https://ra.certservice.example/test/WebService/soap-server_new.php#InvalidarOTP", ReplyAction:="*")>  _
        Function InvalidarOTP(ByVal request As ZenreFen.ServiceReference1.InvalidarOTPRequest) As ZenreFen.ServiceReference1.InvalidarOTPResponse
    End Interface
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="http://www.certservice.example/", ConfigurationName:="ServiceReference1.LoginPortType")>  _
    Public Interface LoginPortType
        
        ''' <summary>
        ''' No FaultContractAttribute is declared, so a SOAP fault returned by Login reaches the
        ''' caller as an untyped FaultException rather than a typed FaultException(Of T).
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="https://ra.certservice.example/test/WebService/soap-server_new.php#Login", ReplyAction:="*")>  _
        Function Login(ByVal request As ZenreFen.ServiceReference1.LoginRequest) As ZenreFen.ServiceReference1.LoginResponse
    End Interface
    
    ''' <summary>
    ''' An interface only defines the contract. Calling it needs a channel, for example one from a
    ''' ChannelFactory(Of MunicipioPortType) built with the endpoint named by ConfigurationName.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="http://www.certservice.example/", ConfigurationName:="ServiceReference1.MunicipioPortType")>  _
    Public Interface MunicipioPortType
        
        <System.ServiceModel.OperationContractAttribute(Action:="https://ra.certservice.example/test/WebService/soap-server_new.php#Municipio", ReplyAction:="*")>  _
        Function Municipio(ByVal request As ZenreFen.ServiceReference1.MunicipioRequest) As ZenreFen.ServiceReference1.MunicipioResponse
    End Interface
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="http://www.certservice.example/", ConfigurationName:="ServiceReference1.TiempoUsoOTPPortType")>  _
    Public Interface TiempoUsoOTPPortType
        
        ''' <summary>
        ''' The text after '#' matches the method name exactly, here "TiempoUsoOTP", and the same
        ''' holds for every operation in this file, including the split one.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="https://ra.certservice.example/test/WebService/soap-server_new.php#TiempoUsoOTP", ReplyAction:="*")>  _
        Function TiempoUsoOTP(ByVal request As ZenreFen.ServiceReference1.TiempoUsoOTPRequest) As ZenreFen.ServiceReference1.TiempoUsoOTPResponse
    End Interface
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="http://www.certservice.example/", ConfigurationName:="ServiceReference1.VerificarFirmaPortType")>  _
    Public Interface VerificarFirmaPortType
        
        ''' <summary>
        ''' IsOneWay is not set, so the call waits for the reply message before returning, even when
        ''' the caller has no use for the response.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="https://ra.certservice.example/test/WebService/soap-server_new.php#VerificarFirma", ReplyAction:="*")>  _
        Function VerificarFirma(ByVal request As ZenreFen.ServiceReference1.VerificarFirmaRequest) As ZenreFen.ServiceReference1.VerificarFirmaResponse
    End Interface
    
End Namespace
