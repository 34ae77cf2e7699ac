namespace ZenreFen.ServiceReference1 {
    using System;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://www.firmas.example/", ConfigurationName="ServiceReference1.CertificadosPortType")]
    public interface CertificadosPortType {
        
        // CODEGEN: Generating message contract since the wrapper name (CertificadosRequest) of message CertificadosRequest does not match the default value (Certificados)
        [System.ServiceModel.OperationContractAttribute(Action="https://ra.firmas.example/test/WebService/soap-server_new.php#Certificados", ReplyAction="*")]
        CertificadosResponse Certificados(CertificadosRequest request);
    }
}
