namespace x12core.Properties
{
    /// <summary>
    /// The part's string resources: likeINI is the schema of the INI-like XML settings files
    /// (Section elements holding Setting elements with Name, Value and Comment).
    /// </summary>
    internal static class Resources
    {
        internal static string likeINI
        {
            get
            {
                return @"<?xml version=""1.0"" encoding=""utf-8""?>
<xs:schema id=""Configuration"" xmlns="""" xmlns:xs=""http://www.w3.org/2001/XMLSchema"" xmlns:msdata=""urn:schemas-microsoft-com:xml-msdata"">
  <xs:element name=""Configuration"" msdata:IsDataSet=""true"">
    <xs:complexType>
      <xs:choice minOccurs=""0"" maxOccurs=""unbounded"">
        <xs:element name=""Section"">
          <xs:complexType>
            <xs:sequence>
              <xs:element name=""Setting"" minOccurs=""0"" maxOccurs=""unbounded"">
                <xs:complexType>
                  <xs:attribute name=""Name"" type=""xs:string"" />
                  <xs:attribute name=""Value"" type=""xs:string"" />
                  <xs:attribute name=""Comment"" type=""xs:string"" />
                </xs:complexType>
              </xs:element>
            </xs:sequence>
            <xs:attribute name=""Name"" type=""xs:string"" />
          </xs:complexType>
        </xs:element>
      </xs:choice>
    </xs:complexType>
  </xs:element>
</xs:schema>";
            }
        }
    }
}
