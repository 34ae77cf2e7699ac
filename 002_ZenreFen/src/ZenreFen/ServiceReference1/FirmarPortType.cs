namespace ZenreFen.ServiceReference1 {
    using System;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://www.firmas.example/", ConfigurationName="ServiceReference1.FirmarPortType")]
    public interface FirmarPortType {
        
        // CODEGEN: Generating message contract since the wrapper name (FirmarRequest) of message FirmarRequest does not match the default value (Firmar)
        [System.ServiceModel.OperationContractAttribute(Action="https://ra.firmas.example/test/WebService/soap-server_new.php#Firmar", ReplyAction="*")]
        FirmarResponse Firmar(FirmarRequest request);
    }
}
