/*
 * Maps the DocumentPage entity, one page of a Document, to an EntityObject. Its key has two parts,
 * DocumentID and PageNo, both set by the factory together with the SecurityPage flag. The page
 * content is a byte array. Document and DocumentReference both read and write the
 * FK_DocumentPage_Document end that Document.DocumentPages reaches from the other side. Every
 * scalar setter reports the edit to the change tracker around the store.
 */
namespace JalveTia
{
    using System;
    using System.ComponentModel;
    using System.Data.Entity.Core.Objects.DataClasses;
    using System.Xml.Serialization;
    using System.Runtime.Serialization;    [Serializable()]
    [EdmEntityType(NamespaceName="RalbeTorModel", Name="DocumentPage")]
    [DataContract(IsReference=true)]
    public class DocumentPage : EntityObject
    {
        #region Factory Method
    
        /// <summary>
        /// 
        /// Create a new DocumentPage object.
        /// 
        /// <param name="documentID">Initial value of the DocumentID property.</param>
        /// <param name="pageNo">Initial value of the PageNo property.</param>
        /// <param name="securityPage">Initial value of the SecurityPage property.</param>
        /// 
        /// </summary>
        public static DocumentPage CreateDocumentPage(global::System.Int32 documentID, global::System.Int32 pageNo, global::System.Boolean securityPage)
        {
            // Both key parts are set here. For example, DocumentID 7 with PageNo 1 and DocumentID
            // 7 with PageNo 2 are two different pages, while a second page with 7 and 1 has the
            // same key as the first.
            DocumentPage documentPage = new DocumentPage();
            documentPage.DocumentID = documentID;
            documentPage.PageNo = pageNo;
            documentPage.SecurityPage = securityPage;
            return documentPage;
        }

        #endregion
        #region Primitive Properties
    
        /// <summary>
        /// EntityKeyProperty=true here and on PageNo makes the key composite. Neither part alone
        /// identifies a page.
        /// </summary>
        [EdmScalarProperty(EntityKeyProperty=true, IsNullable=false)]
        [DataMember()]
        public global::System.Int32 DocumentID
        {
            get
            {
                return _DocumentID;
            }
            set
            {
                if (_DocumentID != value)
                {
                    ReportPropertyChanging("DocumentID");
                    _DocumentID = StructuralObject.SetValidValue(value, "DocumentID");
                    ReportPropertyChanged("DocumentID");
                }
            }
        }
        private global::System.Int32 _DocumentID;
    
        [EdmScalarProperty(EntityKeyProperty=true, IsNullable=false)]
        [DataMember()]
        public global::System.Int32 PageNo
        {
            get
            {
                return _PageNo;
            }
            set
            {
                // The same equality guard as DocumentID: an unchanged page number is never
                // reported as a key change.
                if (_PageNo != value)
                {
                    ReportPropertyChanging("PageNo");
                    _PageNo = StructuralObject.SetValidValue(value, "PageNo");
                    ReportPropertyChanged("PageNo");
                }
            }
        }
        private global::System.Int32 _PageNo;
    
        [EdmScalarProperty(EntityKeyProperty=false, IsNullable=true)]
        [DataMember()]
        public global::System.Byte[] Page
        {
            get
            {
                // The byte array is returned through StructuralObject.GetValidValue rather than
                // straight from the field. The field can be null, since the model marks it
                // nullable.
                return StructuralObject.GetValidValue(_Page);
            }
            set
            {
                ReportPropertyChanging("Page");
                // True lets a null array through, so a page can be stored without content.
                _Page = StructuralObject.SetValidValue(value, true, "Page");
                ReportPropertyChanged("Page");
            }
        }
        private global::System.Byte[] _Page;
    
        [EdmScalarProperty(EntityKeyProperty=false, IsNullable=true)]
        [DataMember()]
        public Nullable<global::System.Int16> PageType
        {
            get
            {
                return _PageType;
            }
            set
            {
                // Nullable<Int16>, so a page can carry no type at all, which is not the same as
                // type 0.
                ReportPropertyChanging("PageType");
                _PageType = StructuralObject.SetValidValue(value, "PageType");
                ReportPropertyChanged("PageType");
            }
        }
        private Nullable<global::System.Int16> _PageType;
    
        [EdmScalarProperty(EntityKeyProperty=false, IsNullable=false)]
        [DataMember()]
        public global::System.Boolean SecurityPage
        {
            get
            {
                return _SecurityPage;
            }
            set
            {
                // A non-nullable flag, so the factory demands a value. Assignments are reported
                // even when the value does not change.
                ReportPropertyChanging("SecurityPage");
                _SecurityPage = StructuralObject.SetValidValue(value, "SecurityPage");
                ReportPropertyChanged("SecurityPage");
            }
        }
        private global::System.Boolean _SecurityPage;
    
        #endregion

        #region Navigation Properties
    
        [XmlIgnore]
        [SoapIgnore]
        [DataMember()]
        [EdmRelationshipNavigationProperty("RalbeTorModel", "FK_DocumentPage_Document", "Document")]
        public Document Document
        {
            get
            {
                // Value is the owning document, or null when none is attached or loaded. Under the
                // context's lazy loading, this read can trigger a query.
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Document>("RalbeTorModel.FK_DocumentPage_Document", "Document").Value;
            }
            // Assigning a document re-points this page's reference; assigning null clears it.
            set
            {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Document>("RalbeTorModel.FK_DocumentPage_Document", "Document").Value = value;
            }
        }
        /// <summary>
        /// Hidden from designers by Browsable(false). It gives the EntityReference itself, so
        /// callers can use IsLoaded, Load or EntityKey without touching Value.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public global::System.Data.Entity.Core.Objects.DataClasses.EntityReference<Document> DocumentReference
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Document>("RalbeTorModel.FK_DocumentPage_Document", "Document");
            }
            set
            {
                // A null assignment is ignored. A non-null reference is attached with
                // InitializeRelatedReference, as during deserialization.
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<Document>("RalbeTorModel.FK_DocumentPage_Document", "Document", value);
                }
            }
        }

        #endregion
    }
}
