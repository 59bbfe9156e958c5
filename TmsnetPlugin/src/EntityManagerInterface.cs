/*
 * Runs two queries against the TMSLiveTool set. Each one opens its own context from
 * Globals.GetTmsNetEntities and disposes it afterwards. Failures are reported through errMsg,
 * which prefers the inner exception's message, instead of being thrown.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace TmsnetPlugin
{
    class EntityManagerInterface
    {
        public EntityManagerInterface()
        {

        }

        /// <summary>
        /// Returns every row. After an exception it returns an empty list with errMsg set, so an
        /// empty list with an empty errMsg means the table itself is empty.
        /// </summary>
        public List<TMSLiveTool> TMSLiveToolGetList(out string errMsg)
        {
            errMsg = string.Empty;

            List<TMSLiveTool> listLiveTool = new List<TMSLiveTool>();

            try
            {
                using (TMSNET_DBEntities entityBase = Globals.GetTmsNetEntities())
                {
                    listLiveTool = entityBase.TMSLiveTool.Select(cc => cc).ToList();
                    return listLiveTool;
                }
            }
            catch (Exception ex)
            {
                errMsg = string.Format("Exception in TMSLiveToolGetList command: {0}", ((ex.InnerException != null) ? ex.InnerException.Message : ex.Message));
            }

            return listLiveTool;
        }

        /// <summary>
        /// Removes every row whose DataTool02 equals kitName and saves the change. It returns true
        /// whenever SaveChanges completes, including when no row matched.
        /// </summary>
        public bool TMSLiveToolDelete(string kitName,out string errMsg)
        {
            bool success = false;
            errMsg = string.Empty;
            List<TMSLiveTool> listLiveTool = new List<TMSLiveTool>();

            try
            {
                using (TMSNET_DBEntities entityBase = Globals.GetTmsNetEntities())
                {
                    listLiveTool = entityBase.TMSLiveTool.Where(lt => lt.DataTool02 == kitName).ToList();
                    entityBase.TMSLiveTool.RemoveRange(listLiveTool);
                    entityBase.SaveChanges();
                    success = true;
                }
            }
            catch (Exception ex)
            {
                errMsg = string.Format("Exception in TMSLiveToolDelete command: {0}", ((ex.InnerException != null) ? ex.InnerException.Message : ex.Message));
            }

            return success;
        }
    }
}
