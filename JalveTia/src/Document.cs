/*
 * Maps the Document entity to an EntityObject holding one record's description, remote identifier,
 * send and confirm dates, a resend count and several flags. The factory sets the key, DocTypeID
 * and the three non-nullable booleans. Each setter reports to the change tracker before and after
 * the store. DocumentPages is the one-to-many side of FK_DocumentPage_Document, matched by
 * DocumentPage.Document, and gives access to the pages of a document. As in the other entities,
 * relationship and role strings must stay identical in both classes.
 */
namespace JalveTia
{
    using System;
    using System.Data.Entity.Core.Objects.DataClasses;
    using System.Xml.Serialization;
    using System.Runtime.Serialization;
    [Serializable()]
    [EdmEntityType(NamespaceName="RalbeTorModel", Name="Document")]
    [DataContract(IsReference=true)]
    public class Document : EntityObject
    {
        #region Factory Method
    
        /// <summary>
        /// 
        /// Create a new Document object.
        /// 
        /// <param name="documentID">Initial value of the DocumentID property.</param>
        /// <param name="docTypeID">Initial value of the DocTypeID property.</param>
        /// <param name="pending">Initial value of the Pending property.</param>
        /// <param name="sequential">Initial value of the Sequential property.</param>
        /// <param name="valneVikRalbeTorOriginated">Initial value of the VALNEVIKRalbeTorOriginated property.</param>
        /// 
        /// </summary>
        public static Document CreateDocument(global::System.Int32 documentID, global::System.Int32 docTypeID, global::System.Boolean pending, global::System.Boolean sequential, global::System.Boolean valneVikRalbeTorOriginated)
        {
            // The five arguments cover every non-nullable scalar. The strings, both dates and
            // ResendCount stay null until set.
            Document document = new Document();
            document.DocumentID = documentID;
            document.DocTypeID = docTypeID;
            document.Pending = pending;
            document.Sequential = sequential;
            document.VALNEVIKRalbeTorOriginated = valneVikRalbeTorOriginated;
            return document;
        }

        #endregion
        #region Primitive Properties
    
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
                // The equality check keeps a repeated assignment of the same key from being
                // reported as a key change to the tracker.
                if (_DocumentID != value)
                {
                    ReportPropertyChanging("DocumentID");
                    _DocumentID = StructuralObject.SetValidValue(value, "DocumentID");
                    ReportPropertyChanged("DocumentID");
                }
            }
        }
        private global::System.Int32 _DocumentID;
    
        [EdmScalarProperty(EntityKeyProperty=false, IsNullable=false)]
        [DataMember()]
        public global::System.Int32 DocTypeID
        {
            get
            {
                return _DocTypeID;
            }
            set
            {
                // A plain non-key int with no equality guard, so each assignment is reported even
                // if unchanged. This class has no navigation property tied to it.
                ReportPropertyChanging("DocTypeID");
                _DocTypeID = StructuralObject.SetValidValue(value, "DocTypeID");
                ReportPropertyChanged("DocTypeID");
            }
        }
        private global::System.Int32 _DocTypeID;
    
        [EdmScalarProperty(EntityKeyProperty=false, IsNullable=true)]
        [DataMember()]
        public global::System.String DocumentDescription
        {
            get
            {
                return _DocumentDescription;
            }
            set
            {
                ReportPropertyChanging("DocumentDescription");
                // True marks the column nullable, so SetValidValue lets null through.
                _DocumentDescription = StructuralObject.SetValidValue(value, true, "DocumentDescription");
                ReportPropertyChanged("DocumentDescription");
            }
        }
        private global::System.String _DocumentDescription;
    
        /// <summary>
        /// Nullable, so a document can exist with no send date; HasValue tells whether one was
        /// recorded.
        /// </summary>
        [EdmScalarProperty(EntityKeyProperty=false, IsNullable=true)]
        [DataMember()]
        public Nullable<global::System.DateTime> DateSend
        {
            get
            {
                return _DateSend;
            }
            set
            {
                ReportPropertyChanging("DateSend");
                // Value types go through SetValidValue unchanged; the call keeps the same shape as
                // the other setters.
                _DateSend = StructuralObject.SetValidValue(value, "DateSend");
                ReportPropertyChanged("DateSend");
            }
        }
        private Nullable<global::System.DateTime> _DateSend;
    
        [EdmScalarProperty(EntityKeyProperty=false, IsNullable=true)]
        [DataMember()]
        public global::System.String RemoteID
        {
            get
            {
                return _RemoteID;
            }
            set
            {
                ReportPropertyChanging("RemoteID");
                // Stored as a nullable string, so null and an empty string are kept as two
                // distinct values.
                _RemoteID = StructuralObject.SetValidValue(value, true, "RemoteID");
                ReportPropertyChanged("RemoteID");
            }
        }
        private global::System.String _RemoteID;
    
        [EdmScalarProperty(EntityKeyProperty=false, IsNullable=true)]
        [DataMember()]
        public Nullable<global::System.DateTime> DateConfirm
        {
            get
            {
                return _DateConfirm;
            }
            set
            {
                ReportPropertyChanging("DateConfirm");
                // Like DateSend, this stays null until a value is assigned.
                _DateConfirm = StructuralObject.SetValidValue(value, "DateConfirm");
                ReportPropertyChanged("DateConfirm");
            }
        }
        private Nullable<global::System.DateTime> _DateConfirm;
    
        [EdmScalarProperty(EntityKeyProperty=false, IsNullable=false)]
        [DataMember()]
        public global::System.Boolean Pending
        {
            get
            {
                return _Pending;
            }
            set
            {
                // Non-nullable, so it always holds true or false; the factory makes the caller
                // choose one.
                ReportPropertyChanging("Pending");
                _Pending = StructuralObject.SetValidValue(value, "Pending");
                ReportPropertyChanged("Pending");
            }
        }
        private global::System.Boolean _Pending;
    
        [EdmScalarProperty(EntityKeyProperty=false, IsNullable=true)]
        [DataMember()]
        public global::System.String Comment
        {
            get
            {
                return _Comment;
            }
            set
            {
                ReportPropertyChanging("Comment");
                _Comment = StructuralObject.SetValidValue(value, true, "Comment");
                ReportPropertyChanged("Comment");
            }
        }
        private global::System.String _Comment;
    
        [EdmScalarProperty(EntityKeyProperty=false, IsNullable=true)]
        [DataMember()]
        public Nullable<global::System.Int32> ResendCount
        {
            // Nullable<Int32>: null means no count was stored, which differs from 0. Nothing in
            // this class increments it, so callers must set the new count themselves.
            get
            {
                return _ResendCount;
            }
            set
            {
                ReportPropertyChanging("ResendCount");
                _ResendCount = StructuralObject.SetValidValue(value, "ResendCount");
                ReportPropertyChanged("ResendCount");
            }
        }
        private Nullable<global::System.Int32> _ResendCount;
    
        [EdmScalarProperty(EntityKeyProperty=false, IsNullable=false)]
        [DataMember()]
        public global::System.Boolean Sequential
        {
            get
            {
                return _Sequential;
            }
            set
            {
                ReportPropertyChanging("Sequential");
                // Required by the factory together with Pending and the originated flag.
                _Sequential = StructuralObject.SetValidValue(value, "Sequential");
                ReportPropertyChanged("Sequential");
            }
        }
        private global::System.Boolean _Sequential;
    
        [EdmScalarProperty(EntityKeyProperty=false, IsNullable=false)]
        [DataMember()]
        public global::System.Boolean VALNEVIKRalbeTorOriginated
        {
            get
            {
                return _VALNEVIKRalbeTorOriginated;
            }
            set
            {
                // A non-nullable bool with the name used as is; every assignment is reported, even
                // one that repeats the current value.
                ReportPropertyChanging("VALNEVIKRalbeTorOriginated");
                _VALNEVIKRalbeTorOriginated = StructuralObject.SetValidValue(value, "VALNEVIKRalbeTorOriginated");
                ReportPropertyChanged("VALNEVIKRalbeTorOriginated");
            }
        }
        private global::System.Boolean _VALNEVIKRalbeTorOriginated;
    
        #endregion

        #region Navigation Properties
    
        /// <summary>
        /// XML and SOAP serializers skip the page collection, while data-contract serialization
        /// includes it, and IsReference lets pages refer back to this document.
        /// </summary>
        [XmlIgnore]
        [SoapIgnore]
        [DataMember()]
        [EdmRelationshipNavigationProperty("RalbeTorModel", "FK_DocumentPage_Document", "DocumentPage")]
        public EntityCollection<DocumentPage> DocumentPages
        {
            get
            {
                // Returns the tracked collection for role DocumentPage. Adding a page to it ties
                // that page to this document in the relationship.
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<DocumentPage>("RalbeTorModel.FK_DocumentPage_Document", "DocumentPage");
            }
            set
            {
                // Null is ignored, so the current collection is kept. Otherwise
                // InitializeRelatedCollection attaches a collection made elsewhere, for instance
                // by deserialization.
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<DocumentPage>("RalbeTorModel.FK_DocumentPage_Document", "DocumentPage", value);
                }
            }
        }

        #endregion
    }
}
