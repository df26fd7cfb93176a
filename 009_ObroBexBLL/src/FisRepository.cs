/*
 * Adds two DP_FIS queries to the generic repository, each in its own disposed context from
 * GetContext: the highest LOGICALREF, which is 0 on an empty table because the nullable cast makes
 * Max return null, and the record carrying that highest LOGICALREF.
 */
using ObroBex.DAL.Models;
using System.Collections.Generic;
using System.Linq;

namespace ObroBex.BLL
{
    public class FisRepository : GenericDataRepository<DP_FIS>
    {
        public int GetMaxLogicalRef()
        {
            using (ObroBexModel context = GetContext())
            {
                return context.DP_FIS.Max(x=>(int?)x.LOGICALREF).GetValueOrDefault();
            }
        }
        
        public DP_FIS GetLastRecord()
        {
            using (ObroBexModel context = GetContext())
            {
               return context.DP_FIS.OrderByDescending(x=>x.LOGICALREF).Take(1).FirstOrDefault();
               
            }
        }
    }
}
