namespace ZenreFen.ServiceReference1 {
    using System;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://www.firmas.example/", ConfigurationName="ServiceReference1.ConsultarCertPortType")]
    public interface ConsultarCertPortType {
        
        // CODEGEN: Generating message contract since the wrapper name (ConsultarCertRequest) of message ConsultarCertRequest does not match the default value (ConsultarCert)
        [System.ServiceModel.OperationContractAttribute(Action="https://ra.firmas.example/test/WebService/soap-server_new.php#ConsultarCert", ReplyAction="*")]
        ConsultarCertResponse ConsultarCert(ConsultarCertRequest request);
    }
}
