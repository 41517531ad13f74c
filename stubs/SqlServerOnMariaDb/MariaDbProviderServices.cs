// Stand-in for SQL Server, which these machines can't have: MariaDB takes its place. The model
// and BeldaRel name the provider "System.Data.SqlClient"; this provider, registered under that
// name in the program's App.config, hands every call on to MySQL Connector/NET's Entity Framework
// provider and makes "System.Data.SqlClient" connections MySqlConnections.
namespace SqlServerOnMariaDb
{
    using System.Data.Common;
    using System.Data.Entity.Core.Common;
    using System.Data.Entity.Core.Common.CommandTrees;
    using System.Data.Entity.Core.Metadata.Edm;
    using System.Data.Entity.Infrastructure;
    using System.Data.Entity.Infrastructure.DependencyResolution;
    using MySql.Data.Entity;
    using MySql.Data.MySqlClient;

    public sealed class MariaDbProviderServices : DbProviderServices
    {
        public const string SqlClientName = "System.Data.SqlClient";

        public static readonly MariaDbProviderServices Instance = new MariaDbProviderServices();

        private readonly DbProviderServices _mySql = new MySqlProviderServices();

        private MariaDbProviderServices()
        {
            AddDependencyResolver(new SingletonDependencyResolver<DbProviderFactory>(MySqlClientFactory.Instance, SqlClientName));
            AddDependencyResolver(new SingletonDependencyResolver<IProviderInvariantName>(new InvariantName(), MySqlClientFactory.Instance));
        }

        private sealed class InvariantName : IProviderInvariantName
        {
            public string Name
            {
                get { return SqlClientName; }
            }
        }

        protected override DbCommandDefinition CreateDbCommandDefinition(DbProviderManifest providerManifest, DbCommandTree commandTree)
        {
            return _mySql.CreateCommandDefinition(providerManifest, commandTree);
        }

        /// <summary>
        /// The manifest token comes from the MySQL provider, so it reflects a MySQL server version,
        /// unlike SqlProviderServices, which gives SQL Server tokens such as "2008".
        /// </summary>
        protected override string GetDbProviderManifestToken(DbConnection connection)
        {
            return _mySql.GetProviderManifestToken(connection);
        }

        protected override DbProviderManifest GetDbProviderManifest(string manifestToken)
        {
            return _mySql.GetProviderManifest(manifestToken);
        }

        protected override bool DbDatabaseExists(DbConnection connection, int? commandTimeout, StoreItemCollection storeItemCollection)
        {
            return _mySql.DatabaseExists(connection, commandTimeout, storeItemCollection);
        }

        protected override void DbCreateDatabase(DbConnection connection, int? commandTimeout, StoreItemCollection storeItemCollection)
        {
            _mySql.CreateDatabase(connection, commandTimeout, storeItemCollection);
        }

        protected override void DbDeleteDatabase(DbConnection connection, int? commandTimeout, StoreItemCollection storeItemCollection)
        {
            _mySql.DeleteDatabase(connection, commandTimeout, storeItemCollection);
        }

        /// <summary>
        /// The script is MySQL DDL from the MySQL provider, not the T-SQL that SqlProviderServices
        /// writes.
        /// </summary>
        protected override string DbCreateDatabaseScript(string providerManifestToken, StoreItemCollection storeItemCollection)
        {
            return _mySql.CreateDatabaseScript(providerManifestToken, storeItemCollection);
        }
    }
}
