// Stand-in for the Microsoft.Xades library (not served by any registry): only the members CMS.firmarXml calls,
// on System.Security.Cryptography.Xml's SignedXml (XAdES 1.1.1 QualifyingProperties under ds:Object).
using System;
using System.Collections.Generic;
using System.Security.Cryptography.Xml;
using System.Xml;

namespace Microsoft.Xades
{
    public class XadesSignedXml : SignedXml
    {
        internal const string XadesNamespaceUri = "http://uri.etsi.org/01903/v1.1.1#";
        internal const string SignedPropertiesType = XadesNamespaceUri + "SignedProperties";

        private XadesObject xadesObject;
        private XmlElement propiedadesFirmadas;

        public string SignatureValueId { get; set; }
        public UnsignedProperties UnsignedProperties { get; set; } = new UnsignedProperties();

        public XadesSignedXml(XmlDocument document) : base(document) { }

        // Pone las QualifyingProperties en un ds:Object y firma sus SignedProperties con una referencia a su Id
        public void AddXadesObject(XadesObject xadesObject)
        {
            this.xadesObject = xadesObject;
            XmlElement propiedades = xadesObject.QualifyingProperties.GetXml();
            propiedadesFirmadas = (XmlElement)propiedades.FirstChild;

            DataObject objeto = new DataObject();
            objeto.Id = xadesObject.Id;
            objeto.Data = propiedades.OwnerDocument.ChildNodes;
            AddObject(objeto);

            Reference referencia = new Reference("#" + SignedProperties.IdPropiedades);
            referencia.Type = SignedPropertiesType;
            referencia.AddTransform(new XmlDsigExcC14NTransform());
            AddReference(referencia);
        }

        // Las SignedProperties no están en el documento mientras se firma: se toman del XadesObject
        public override XmlElement GetIdElement(XmlDocument document, string idValue)
        {
            XmlElement elemento = base.GetIdElement(document, idValue);
            if (elemento == null && propiedadesFirmadas != null && idValue == SignedProperties.IdPropiedades)
                return propiedadesFirmadas;
            return elemento;
        }

        public new XmlElement GetXml()
        {
            XmlElement firma = base.GetXml();
            XmlNamespaceManager nsm = new XmlNamespaceManager(firma.OwnerDocument.NameTable);
            nsm.AddNamespace("ds", XmlDsigNamespaceUrl);
            nsm.AddNamespace("xsd", XadesNamespaceUri);
            if (SignatureValueId != null)
                ((XmlElement)firma.SelectSingleNode("ds:SignatureValue", nsm)).SetAttribute("Id", SignatureValueId);
            if (xadesObject != null && UnsignedProperties.UnsignedSignatureProperties.SignatureTimeStampCollection.Count > 0)
            {
                XmlNode propiedades = firma.SelectSingleNode("ds:Object[@Id='" + xadesObject.Id + "']/xsd:QualifyingProperties", nsm);
                propiedades.AppendChild(UnsignedProperties.GetXml(firma.OwnerDocument));
            }
            return firma;
        }

        internal static XmlElement Elemento(XmlDocument doc, string nombre)
        {
            return doc.CreateElement("xsd", nombre, XadesNamespaceUri);
        }

        internal static XmlElement ElementoDs(XmlDocument doc, string nombre, string texto)
        {
            XmlElement e = doc.CreateElement("ds", nombre, XmlDsigNamespaceUrl);
            if (texto != null) e.InnerText = texto;
            return e;
        }
    }

    public class XadesObject
    {
        public string Id { get; set; }
        public QualifyingProperties QualifyingProperties { get; } = new QualifyingProperties();
    }

    public class QualifyingProperties
    {
        public string Target { get; set; }
        public SignedProperties SignedProperties { get; } = new SignedProperties();

        internal XmlElement GetXml()
        {
            XmlDocument doc = new XmlDocument();
            XmlElement e = XadesSignedXml.Elemento(doc, "QualifyingProperties");
            e.SetAttribute("Target", Target);
            doc.AppendChild(e);
            e.AppendChild(SignedProperties.GetXml(doc));
            return e;
        }
    }

    public class SignedProperties
    {
        /// <summary>
        /// The SignedProperties Id is a fixed constant in this stub, so every signature it builds
        /// uses and references the same Id; the Microsoft.Xades class exposes an Id property that
        /// the caller sets instead.
        /// </summary>
        internal const string IdPropiedades = "SignedPropertiesId";
        public SignedSignatureProperties SignedSignatureProperties { get; } = new SignedSignatureProperties();

        internal XmlElement GetXml(XmlDocument doc)
        {
            XmlElement e = XadesSignedXml.Elemento(doc, "SignedProperties");
            e.SetAttribute("Id", IdPropiedades);
            e.AppendChild(SignedSignatureProperties.GetXml(doc));
            return e;
        }
    }

    public class SignedSignatureProperties
    {
        public DateTime SigningTime { get; set; }
        public SigningCertificate SigningCertificate { get; } = new SigningCertificate();
        public SignaturePolicyIdentifier SignaturePolicyIdentifier { get; } = new SignaturePolicyIdentifier();

        internal XmlElement GetXml(XmlDocument doc)
        {
            XmlElement e = XadesSignedXml.Elemento(doc, "SignedSignatureProperties");
            XmlElement tiempo = XadesSignedXml.Elemento(doc, "SigningTime");
            tiempo.InnerText = XmlConvert.ToString(SigningTime, XmlDateTimeSerializationMode.Local);
            e.AppendChild(tiempo);
            XmlElement certificado = XadesSignedXml.Elemento(doc, "SigningCertificate");
            foreach (Cert cert in SigningCertificate.CertCollection)
                certificado.AppendChild(cert.GetXml(doc));
            e.AppendChild(certificado);
            XmlElement politica = XadesSignedXml.Elemento(doc, "SignaturePolicyIdentifier");
            // Only the implied policy is written, and when SignaturePolicyImplied is false the
            // element is left empty; Microsoft.Xades can also carry an explicit SignaturePolicyId
            // here.
            if (SignaturePolicyIdentifier.SignaturePolicyImplied)
                politica.AppendChild(XadesSignedXml.Elemento(doc, "SignaturePolicyImplied"));
            e.AppendChild(politica);
            return e;
        }
    }

    public class SigningCertificate
    {
        public List<Cert> CertCollection { get; } = new List<Cert>();
    }

    public class SignaturePolicyIdentifier
    {
        public bool SignaturePolicyImplied { get; set; }
    }

    public class Cert
    {
        public IssuerSerial IssuerSerial { get; } = new IssuerSerial();
        public CertDigest CertDigest { get; } = new CertDigest();

        internal XmlElement GetXml(XmlDocument doc)
        {
            XmlElement e = XadesSignedXml.Elemento(doc, "Cert");
            XmlElement resumen = XadesSignedXml.Elemento(doc, "CertDigest");
            XmlElement metodo = XadesSignedXml.ElementoDs(doc, "DigestMethod", null);
            metodo.SetAttribute("Algorithm", CertDigest.DigestMethod.Algorithm);
            resumen.AppendChild(metodo);
            resumen.AppendChild(XadesSignedXml.ElementoDs(doc, "DigestValue", Convert.ToBase64String(CertDigest.DigestValue)));
            e.AppendChild(resumen);
            XmlElement emisor = XadesSignedXml.Elemento(doc, "IssuerSerial");
            emisor.AppendChild(XadesSignedXml.ElementoDs(doc, "X509IssuerName", IssuerSerial.X509IssuerName));
            emisor.AppendChild(XadesSignedXml.ElementoDs(doc, "X509SerialNumber", IssuerSerial.X509SerialNumber));
            e.AppendChild(emisor);
            return e;
        }
    }

    public class IssuerSerial
    {
        public string X509IssuerName { get; set; }
        public string X509SerialNumber { get; set; }
    }

    public class CertDigest
    {
        public DigestMethod DigestMethod { get; } = new DigestMethod();
        public byte[] DigestValue { get; set; }
    }

    public class DigestMethod
    {
        public string Algorithm { get; set; }
    }

    public class UnsignedProperties
    {
        public UnsignedSignatureProperties UnsignedSignatureProperties { get; } = new UnsignedSignatureProperties();

        internal XmlElement GetXml(XmlDocument doc)
        {
            XmlElement e = XadesSignedXml.Elemento(doc, "UnsignedProperties");
            XmlElement firma = XadesSignedXml.Elemento(doc, "UnsignedSignatureProperties");
            foreach (TimeStamp ts in UnsignedSignatureProperties.SignatureTimeStampCollection)
                firma.AppendChild(ts.GetXml(doc));
            e.AppendChild(firma);
            return e;
        }
    }

    public class UnsignedSignatureProperties
    {
        public List<TimeStamp> SignatureTimeStampCollection { get; } = new List<TimeStamp>();
    }

    public class TimeStamp
    {
        private readonly string tagName;
        public EncapsulatedPKIData EncapsulatedTimeStamp { get; } = new EncapsulatedPKIData();
        public List<HashDataInfo> HashDataInfoCollection { get; } = new List<HashDataInfo>();

        public TimeStamp(string tagName)
        {
            this.tagName = tagName;
        }

        internal XmlElement GetXml(XmlDocument doc)
        {
            XmlElement e = XadesSignedXml.Elemento(doc, tagName);
            foreach (HashDataInfo hdi in HashDataInfoCollection)
            {
                XmlElement info = XadesSignedXml.Elemento(doc, "HashDataInfo");
                info.SetAttribute("uri", hdi.UriAttribute);
                e.AppendChild(info);
            }
            XmlElement sello = XadesSignedXml.Elemento(doc, "EncapsulatedTimeStamp");
            if (EncapsulatedTimeStamp.Id != null) sello.SetAttribute("Id", EncapsulatedTimeStamp.Id);
            sello.InnerText = Convert.ToBase64String(EncapsulatedTimeStamp.PkiData);
            e.AppendChild(sello);
            return e;
        }
    }

    public class EncapsulatedPKIData
    {
        public string Id { get; set; }
        public byte[] PkiData { get; set; }
    }

    public class HashDataInfo
    {
        public string UriAttribute { get; set; }
    }
}
