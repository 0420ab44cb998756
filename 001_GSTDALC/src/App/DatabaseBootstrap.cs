/*
 * Registers a database connection when DatabaseBootstrap is constructed, declares an insert
 * contract over EntityPChild lists, and defines a disposable holder that drops its SQL text on
 * disposal.
 */
using System;
using System.Collections.Generic;
using GSTDALC;
using GSTEntity;

namespace App
{
    internal sealed class DatabaseBootstrap
    {
        WebtelException.WebtelException webException;
        clsOledbDatabaseUtil databaseUtil;

        public DatabaseBootstrap()
        {

            // Passes SingletonHolder147.Get() with the data, backup and scripts folders from
            // GSTApplicatationClass; the returned status is held only in a local.
            bool status = clsOledbDatabaseUtil.CreateAndRegisterConnection(SingletonHolder147.Get(), GSTApplicatationClass.dataFolder, GSTApplicatationClass.backupFolder, GSTApplicatationClass.scriptsFolder);
        }
    }

    internal interface IEntityInserter
    {
        object Insert(List<EntityPChild> objEntity, ref BrasatiaException.BrasatiaException webexception);
    }
}

namespace GSTDALC
{
    [Serializable]
    internal sealed class UpdateDatabase : IDisposable
    {
        WebtelException.WebtelException webex;
        string strSQL;
        bool disposedValue;

        public UpdateDatabase() : base()
        {
        }

        internal void Dispose(bool disposing)
        {
            // Only the first call clears strSQL; later calls find the flag already set and change
            // nothing more.
            if (!this.disposedValue)
            {
                this.strSQL = null;
            }
            disposedValue = true;

        }

        public void Dispose()
        {
            this.Dispose(true);
            GC.SuppressFinalize(this);
        }

        public bool IsDisposed() => true;
    }
}
