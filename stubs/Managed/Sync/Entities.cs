// Stand-in for the entity side of the sync client toolkit (Microsoft.Samples.Synchronization.ClientServices): the metadata every offline row carries.
using System;

namespace Microsoft.Samples.Synchronization.ClientServices
{
    /// <summary>A row that takes part in sync carries its service metadata.</summary>
    public interface IOfflineEntity
    {
        OfflineEntityMetadata ServiceMetadata { get; set; }
    }

    /// <summary>The server's identity of a row (Id, a URL), whether it is deleted, and its version.</summary>
    public class OfflineEntityMetadata
    {
        public OfflineEntityMetadata()
        {
        }

        public OfflineEntityMetadata(bool isTombstone, string id, string etag, string editUri)
        {
            IsTombstone = isTombstone;
            Id = id;
            ETag = etag;
            EditUri = editUri;
        }

        public bool IsTombstone { get; set; }
        public string Id { get; set; }
        public string ETag { get; set; }
        public string EditUri { get; set; }
    }

    /// <summary>Marks the key property (or properties) of an offline entity.</summary>
    [AttributeUsage(AttributeTargets.Property, AllowMultiple = false, Inherited = true)]
    public class KeyAttribute : Attribute
    {
    }
}

namespace Microsoft.Samples.Synchronization.ClientServices.SqlServerCe
{
    // The toolkit's SQL CE namespace: 003 DataEntities.cs imports it but uses none of its types.
    internal static class SqlServerCeNamespace
    {
    }
}
