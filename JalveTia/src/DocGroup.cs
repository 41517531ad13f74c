/*
 * Maps the DocGroup entity of the RalbeTorModel to an Entity Framework EntityObject. The static
 * factory fills the two values the model forbids to be null. Each scalar setter wraps its
 * assignment in ReportPropertyChanging and ReportPropertyChanged, so the context's change tracker
 * and any PropertyChanging or PropertyChanged listeners see the edit. DocTypes is the group's side
 * of the FK_DocType_DocGroup relationship; its other end is DocType.DocGroup, and both classes
 * must use the same relationship and role strings.
 */
namespace JalveTia
{
    using System;
    using System.Data.Entity.Core.Objects.DataClasses;
    using System.Xml.Serialization;
    using System.Runtime.Serialization;    [Serializable()]
    [EdmEntityType(NamespaceName="RalbeTorModel", Name="DocGroup")]
    [DataContract(IsReference=true)]
    public class DocGroup : EntityObject
    {
        #region Factory Method
    
        /// <summary>
        /// 
        /// Create a new DocGroup object.
        /// 
        /// <param name="docGroupID">Initial value of the DocGroupID property.</param>
        /// <param name="inactive">Initial value of the Inactive property.</param>
        /// 
        /// </summary>
        public static DocGroup CreateDocGroup(global::System.Int32 docGroupID, global::System.Boolean inactive)
        {
            // Name and Description are left null here, which the model allows because both are
            // marked IsNullable=true.
            DocGroup docGroup = new DocGroup();
            docGroup.DocGroupID = docGroupID;
            docGroup.Inactive = inactive;
            return docGroup;
        }

        #endregion
        #region Primitive Properties
    
        [EdmScalarProperty(EntityKeyProperty=true, IsNullable=false)]
        [DataMember()]
        public global::System.Int32 DocGroupID
        {
            get
            {
                return _DocGroupID;
            }
            set
            {
                // Only the key setter skips equal values. Assigning the current ID reports
                // nothing, while a real change is announced as a key edit, which the change
                // tracker refuses for an entity a context is already tracking.
                if (_DocGroupID != value)
                {
                    ReportPropertyChanging("DocGroupID");
                    _DocGroupID = StructuralObject.SetValidValue(value, "DocGroupID");
                    ReportPropertyChanged("DocGroupID");
                }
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
                // Passing true declares the column nullable, so SetValidValue accepts null and the
                // name is stored as null.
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
    
        #endregion

        #region Navigation Properties
    
        /// <summary>
        /// XmlIgnore and SoapIgnore keep the collection out of XML and SOAP output. DataMember
        /// keeps it in data-contract output, where IsReference on the class lets a group and its
        /// types point back at each other without looping.
        /// </summary>
        [XmlIgnore]
        [SoapIgnore]
        [DataMember()]
        [EdmRelationshipNavigationProperty("RalbeTorModel", "FK_DocType_DocGroup", "DocType")]
        public EntityCollection<DocType> DocTypes
        {
            get
            {
                // The RelationshipManager finds the collection by full relationship name and
                // target role and reuses it on later reads. Adding a DocType to it links that type
                // to this group.
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<DocType>("RalbeTorModel.FK_DocType_DocGroup", "DocType");
            }
            set
            {
                // A null assignment is ignored, so the existing collection stays. A non-null
                // collection is attached through InitializeRelatedCollection, which is how a
                // collection built elsewhere, such as by deserialization, is joined to this
                // entity.
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<DocType>("RalbeTorModel.FK_DocType_DocGroup", "DocType", value);
                }
            }
        }

        #endregion
    }
}
