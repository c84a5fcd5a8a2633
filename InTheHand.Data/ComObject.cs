using System;

namespace InTheHand
{
    /// <summary>
    /// Base of the classes that wrap an object of the database engine (on the device an ADOCE COM
    /// object, here a SQLite object): Dispose releases it.
    /// </summary>
    public abstract class ComObject : IDisposable
    {
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }
        protected virtual void Dispose(bool disposing)
        {
        }
    }
}
