/*
 * Keeps one lazily created, shared sync object with a settable sync path, and encrypts non-blank
 * strings through the library's simple encryption helper.
 */
using System.Data.SqlClient;

using InvPlusDBProvider;
using Business.Data;

namespace InventoryPlus.Sync
{
    partial class DBSyncObject
    {
        private static DBSyncObject instance;

        private DBSyncObject()
        {

        }

        public string syncPath { get; set; }

 
        public static DBSyncObject Instance
        {
            get
            {
                // Created on first read; every later read returns that same object.
                if (instance == null)
                {
                    instance = new DBSyncObject();
                }
                return instance;
            }
        }

        public string GetMetaData(string data)
        {
            if (!string.IsNullOrWhiteSpace(data))
            {
                return Library.EncryptionHelper.EncryptSimple(data);

            }
            // Null, empty or whitespace-only input comes back unchanged, without encryption.
            return data;
        }


    }
}
