namespace ZenreFen.ServiceReference1 {
    using System;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://www.firmas.example/", ConfigurationName="ServiceReference1.TiempoUsoOTPPortType")]
    public interface TiempoUsoOTPPortType {
        
        // CODEGEN: Generating message contract since the wrapper name (TiempoUsoOTPRequest) of message TiempoUsoOTPRequest does not match the default value (TiempoUsoOTP)
        [System.ServiceModel.OperationContractAttribute(Action="https://ra.firmas.example/test/WebService/soap-server_new.php#TiempoUsoOTP", ReplyAction="*")]
        TiempoUsoOTPResponse TiempoUsoOTP(TiempoUsoOTPRequest request);
    }
}
