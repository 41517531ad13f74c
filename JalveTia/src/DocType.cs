/*
 * Maps the DocType entity, the child side of FK_DocType_DocGroup, to an EntityObject. The factory
 * sets the three non-nullable scalars, including DocGroupID. DocGroup and DocGroupReference give
 * two views of one relationship end, the entity itself and its EntityReference wrapper. Every
 * setter reports the edit to the change tracker before and after storing the value. The
 * relationship and role strings here must match the ones in DocGroup.cs, or the two navigation
 * properties will not find each other.
 */
namespace JalveTia
{
    using System;
    using System.ComponentModel;
    using System.Data.Entity.Core.Objects.DataClasses;
    using System.Xml.Serialization;
    using System.Runtime.Serialization;
    [Serializable()]
    [EdmEntityType(NamespaceName="RalbeTorModel", Name="DocType")]
    [DataContract(IsReference=true)]
    public class DocType : EntityObject
    {
        #region Factory Method
    
        /// <summary>
        /// 
        /// Create a new DocType object.
        /// 
        /// <param name="docTypeID">Initial value of the DocTypeID property.</param>
        /// <param name="docGroupID">Initial value of the DocGroupID property.</param>
        /// <param name="inactive">Initial value of the Inactive property.</param>
        /// 
        /// </summary>
        public static DocType CreateDocType(global::System.Int32 docTypeID, global::System.Int32 docGroupID, global::System.Boolean inactive)
        {
            // The factory takes DocGroupID because it is a non-nullable int. Name, Description and
            // DocTypeNum remain null afterwards.
            DocType docType = new DocType();
            docType.DocTypeID = docTypeID;
            docType.DocGroupID = docGroupID;
            docType.Inactive = inactive;
            return docType;
        }

        #endregion
        #region Primitive Properties
    
        [EdmScalarProperty(EntityKeyProperty=true, IsNullable=false)]
        [DataMember()]
        public global::System.Int32 DocTypeID
        {
            get
            {
                return _DocTypeID;
            }
            set
            {
                // Equal IDs are filtered so that re-assigning the current key never reaches the
                // tracker as a key change.
                if (_DocTypeID != value)
                {
                    ReportPropertyChanging("DocTypeID");
                    _DocTypeID = StructuralObject.SetValidValue(value, "DocTypeID");
                    ReportPropertyChanged("DocTypeID");
                }
            }
        }
        private global::System.Int32 _DocTypeID;
    
        [EdmScalarProperty(EntityKeyProperty=false, IsNullable=false)]
        [DataMember()]
        public global::System.Int32 DocGroupID
        {
            get
            {
                return _DocGroupID;
            }
            set
            {
                // Unlike the key above, this setter reports a change on every assignment, even
                // when the new value equals the old one.
                ReportPropertyChanging("DocGroupID");
                _DocGroupID = StructuralObject.SetValidValue(value, "DocGroupID");
                ReportPropertyChanged("DocGroupID");
            }
        }
        private global::System.Int32 _DocGroupID;
    
        [EdmScalarProperty(EntityKeyProperty=false, IsNullable=true)]
        [DataMember()]
        public global::System.String Name
        {
            get
            {
                return _Name;
            }
            set
            {
                ReportPropertyChanging("Name");
                // The string is declared nullable to SetValidValue, so null is kept as null.
                _Name = StructuralObject.SetValidValue(value, true, "Name");
                ReportPropertyChanged("Name");
            }
        }
        private global::System.String _Name;
    
        [EdmScalarProperty(EntityKeyProperty=false, IsNullable=true)]
        [DataMember()]
        public global::System.String Description
        {
            get
            {
                return _Description;
            }
            set
            {
                ReportPropertyChanging("Description");
                _Description = StructuralObject.SetValidValue(value, true, "Description");
                ReportPropertyChanged("Description");
            }
        }
        private global::System.String _Description;
    
        [EdmScalarProperty(EntityKeyProperty=false, IsNullable=false)]
        [DataMember()]
        public global::System.Boolean Inactive
        {
            get
            {
                return _Inactive;
            }
            set
            {
                ReportPropertyChanging("Inactive");
                _Inactive = StructuralObject.SetValidValue(value, "Inactive");
                ReportPropertyChanged("Inactive");
            }
        }
        private global::System.Boolean _Inactive;
    
        /// <summary>
        /// Being Nullable&lt;Int16&gt;, it can hold a number from -32768 to 32767 or no value; null
        /// and 0 are different states.
        /// </summary>
        [EdmScalarProperty(EntityKeyProperty=false, IsNullable=true)]
        [DataMember()]
        public Nullable<global::System.Int16> DocTypeNum
        {
            get
            {
                return _DocTypeNum;
            }
            set
            {
                ReportPropertyChanging("DocTypeNum");
                _DocTypeNum = StructuralObject.SetValidValue(value, "DocTypeNum");
                ReportPropertyChanged("DocTypeNum");
            }
        }
        private Nullable<global::System.Int16> _DocTypeNum;
    
        #endregion

        #region Navigation Properties
    
        [XmlIgnore]
        [SoapIgnore]
        [DataMember()]
        [EdmRelationshipNavigationProperty("RalbeTorModel", "FK_DocType_DocGroup", "DocGroup")]
        public DocGroup DocGroup
        {
            get
            {
                // Reading Value gives the related group, or null when none is set or loaded. With
                // lazy loading switched on by the context, this read can send a query to the
                // store.
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<DocGroup>("RalbeTorModel.FK_DocType_DocGroup", "DocGroup").Value;
            }
            // Assigning a group replaces the related entity held by the EntityReference; assigning
            // null clears that link.
            set
            {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<DocGroup>("RalbeTorModel.FK_DocType_DocGroup", "DocGroup").Value = value;
            }
        }
        /// <summary>
        /// Hidden from designers by Browsable(false). It exposes the EntityReference itself, so
        /// callers can check IsLoaded, call Load or read EntityKey without going through Value.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public global::System.Data.Entity.Core.Objects.DataClasses.EntityReference<DocGroup> DocGroupReference
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<DocGroup>("RalbeTorModel.FK_DocType_DocGroup", "DocGroup");
            }
            set
            {
                // Null is ignored. A non-null reference is bound with InitializeRelatedReference,
                // which deserialization uses to reconnect a reference built outside this entity.
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<DocGroup>("RalbeTorModel.FK_DocType_DocGroup", "DocGroup", value);
                }
            }
        }

        #endregion
    }
}
