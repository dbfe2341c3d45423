// Stand-in for JRO's JetEngine (Jet and Replication Objects): compacting is done by MS Access's Jet engine, which is not here.
using System;

namespace JRO
{
    public class JetEngine
    {
        public void CompactDatabase(string SourceConnection, string Destconnection)
        {
            throw new NotSupportedException("Compacting an Access database needs the MS Access (Jet) engine, which is not installed here.");
        }
    }
}
