namespace ZenreFen.ServiceReference1 {
    using System;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://www.firmas.example/", ConfigurationName="ServiceReference1.InvalidarOTPPortType")]
    public interface InvalidarOTPPortType {
        
        // CODEGEN: Generating message contract since the wrapper name (InvalidarOTPRequest) of message InvalidarOTPRequest does not match the default value (InvalidarOTP)
        [System.ServiceModel.OperationContractAttribute(Action="https://ra.firmas.example/test/WebService/soap-server_new.php#InvalidarOTP", ReplyAction="*")]
        InvalidarOTPResponse InvalidarOTP(InvalidarOTPRequest request);
    }
}
