namespace ZenreFen.ServiceReference1 {
    using System;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://www.firmas.example/", ConfigurationName="ServiceReference1.MunicipioPortType")]
    public interface MunicipioPortType {
        
        // CODEGEN: Generating message contract since the wrapper name (MunicipioRequest) of message MunicipioRequest does not match the default value (Municipio)
        [System.ServiceModel.OperationContractAttribute(Action="https://ra.firmas.example/test/WebService/soap-server_new.php#Municipio", ReplyAction="*")]
        MunicipioResponse Municipio(MunicipioRequest request);
    }
}
