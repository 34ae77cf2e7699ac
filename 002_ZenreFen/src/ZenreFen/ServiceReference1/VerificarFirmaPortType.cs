namespace ZenreFen.ServiceReference1 {
    using System;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://www.firmas.example/", ConfigurationName="ServiceReference1.VerificarFirmaPortType")]
    public interface VerificarFirmaPortType {
        
        // CODEGEN: Generating message contract since the wrapper name (VerificarFirmaRequest) of message VerificarFirmaRequest does not match the default value (VerificarFirma)
        [System.ServiceModel.OperationContractAttribute(Action="https://ra.firmas.example/test/WebService/soap-server_new.php#VerificarFirma", ReplyAction="*")]
        VerificarFirmaResponse VerificarFirma(VerificarFirmaRequest request);
    }
}
