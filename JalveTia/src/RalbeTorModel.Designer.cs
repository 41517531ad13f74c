using System.Data.Entity.Core.Metadata.Edm;
using System.Data.Entity.Core.Objects.DataClasses;

[assembly: EdmSchemaAttribute()]
[assembly: EdmRelationshipAttribute("RalbeTorModel", "FK_DocType_DocGroup", "DocGroup", RelationshipMultiplicity.One, typeof(JalveTia.DocGroup), "DocType", RelationshipMultiplicity.Many, typeof(JalveTia.DocType), true)]
[assembly: EdmRelationshipAttribute("RalbeTorModel", "FK_DocumentPage_Document", "Document", RelationshipMultiplicity.One, typeof(JalveTia.Document), "DocumentPage", RelationshipMultiplicity.Many, typeof(JalveTia.DocumentPage), true)]
