namespace ZenreFen.ServiceReference1 {
    using System;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://www.firmas.example/", ConfigurationName="ServiceReference1.LoginPortType")]
    public interface LoginPortType {
        
        // CODEGEN: Generating message contract since the wrapper name (LoginRequest) of message LoginRequest does not match the default value (Login)
        [System.ServiceModel.OperationContractAttribute(Action="https://ra.firmas.example/test/WebService/soap-server_new.php#Login", ReplyAction="*")]
        LoginResponse Login(LoginRequest request);
    }
}
