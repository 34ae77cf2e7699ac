namespace ZenreFen.ServiceReference1 {
    using System;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://www.firmas.example/", ConfigurationName="ServiceReference1.FirmarOTPPortType")]
    public interface FirmarOTPPortType {
        
        // CODEGEN: Generating message contract since the wrapper name (FirmarOTPRequest) of message FirmarOTPRequest does not match the default value (FirmarOTP)
        [System.ServiceModel.OperationContractAttribute(Action="https://ra.firmas.example/test/WebService/soap-server_new.php#FirmarOTP", ReplyAction="*")]
        FirmarOTPResponse FirmarOTP(FirmarOTPRequest request);
    }
}
