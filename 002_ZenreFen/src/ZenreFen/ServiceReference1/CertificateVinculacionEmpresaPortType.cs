namespace ZenreFen.ServiceReference1 {
    using System;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://www.firmas.example/", ConfigurationName="ServiceReference1.CertificateVinculacionEmpresaPortType")]
    public interface CertificateVinculacionEmpresaPortType {
        
        // CODEGEN: Generating message contract since the wrapper name (CertificateVinculacionEmpresaRequest) of message CertificateVinculacionEmpresaRequest does not match the default value (CertificateVinculacionEmpresa)
        [System.ServiceModel.OperationContractAttribute(Action="https://ra.firmas.example/test/WebService/soap-server_new.php#CertificateVinculacionEm" +
            "presa", ReplyAction="*")]
        CertificateVinculacionEmpresaResponse CertificateVinculacionEmpresa(CertificateVinculacionEmpresaRequest request);
    }
}
