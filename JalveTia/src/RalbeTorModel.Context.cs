/*
 * Entity Framework ObjectContext for the RalbeTorModel container. It exposes one ObjectSet per
 * entity (DocGroups, DocTypes, Documents, DocumentPages) and one AddTo method for each set. Each
 * set is created on first read and then reused for the life of the context. The string names
 * passed to CreateObjectSet and AddObject must match the container's entity set names.
 */
namespace JalveTia
{
    using System.Data.Entity.Core.Objects;
    using System.Data.Entity.Core.EntityClient;
    
    /// <summary>
    /// Object context over the RalbeTorModel container; every constructor turns lazy loading on, so
    /// reading a navigation property such as DocGroup.DocTypes can issue a query while the context
    /// is still open.
    /// </summary>
    public class RalbeTorEntities : ObjectContext
    {
        /// <summary>
        /// Reads the connection string named RalbeTorEntities from the application configuration.
        /// The second argument names the default entity container.
        /// </summary>
        public RalbeTorEntities()
            : base("name=RalbeTorEntities", "RalbeTorEntities")
        {
            this.ContextOptions.LazyLoadingEnabled = true;
        }
    
        /// <summary>
        /// Takes a full entity connection string instead of a configuration entry.
        /// </summary>
        public RalbeTorEntities(string connectionString)
            : base(connectionString, "RalbeTorEntities")
        {
            this.ContextOptions.LazyLoadingEnabled = true;
        }
        /// <summary>
        /// Uses a caller-supplied EntityConnection.
        /// </summary>
        public RalbeTorEntities(EntityConnection connection)
            : base(connection, "RalbeTorEntities")
        {
            this.ContextOptions.LazyLoadingEnabled = true;
        }
        public ObjectSet<DocGroup> DocGroups
        {
            get
            {
                // The set is built on the first access and cached in the field, so later reads on
                // the same context return the same ObjectSet instance.
                if ((_DocGroups == null))
                {
                    _DocGroups = base.CreateObjectSet<DocGroup>("DocGroups");
                }
                return _DocGroups;
            }
        }
        private ObjectSet<DocGroup> _DocGroups;
    
        public ObjectSet<DocType> DocTypes
        {
            get
            {
                if ((_DocTypes == null))
                {
                    _DocTypes = base.CreateObjectSet<DocType>("DocTypes");
                }
                return _DocTypes;
            }
        }
        private ObjectSet<DocType> _DocTypes;
    
        public ObjectSet<Document> Documents
        {
            get
            {
                if ((_Documents == null))
                {
                    _Documents = base.CreateObjectSet<Document>("Documents");
                }
                return _Documents;
            }
        }
        private ObjectSet<Document> _Documents;
    
        public ObjectSet<DocumentPage> DocumentPages
        {
            get
            {
                if ((_DocumentPages == null))
                {
                    _DocumentPages = base.CreateObjectSet<DocumentPage>("DocumentPages");
                }
                return _DocumentPages;
            }
        }
        private ObjectSet<DocumentPage> _DocumentPages;
    
        /// <summary>
        /// AddObject puts the group into the Added state under the DocGroups set; it is inserted
        /// only when SaveChanges runs.
        /// </summary>
        public void AddToDocGroups(DocGroup docGroup)
        {
            base.AddObject("DocGroups", docGroup);
        }
    
        public void AddToDocTypes(DocType docType)
        {
            base.AddObject("DocTypes", docType);
        }
    
        public void AddToDocuments(Document document)
        {
            base.AddObject("Documents", document);
        }
    
        public void AddToDocumentPages(DocumentPage documentPage)
        {
            base.AddObject("DocumentPages", documentPage);
        }
    
    }
}
