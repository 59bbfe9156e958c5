/*
 * Wraps every read and write against the inventory database in methods that return a bool and hand
 * results back through out parameters, built on Entity Framework. The records covered are
 * consumable categories, consumables and their history records, lockers, the consumables placed at
 * positions inside lockers, stores, suppliers with their consumable links, and location tree
 * nodes. Each method opens its own DRADENOR_Entities context from Globals.GetDradeNorEntities and
 * disposes it before returning, so entities given back to the caller outlive the context that
 * loaded them. The class keeps no state between calls. LockerConsumableSave is the one method that
 * calls another one here, reading a locker's rows through a second context before it inserts.
 */
using syreTix;
using System;
using System.Collections.Generic;
using System.Linq;

namespace LorroTro
{
    /// <summary>
    /// Has no fields, so any instance behaves like any other. Every method follows the same
    /// contract. Out parameters are assigned before the try block, which satisfies C# definite
    /// assignment even when an exception is thrown. Every exception is caught and turned into
    /// errMsg, so nothing propagates to the caller. True means the body ran to the end without
    /// throwing. In several save and modify methods, true does not mean that a row was written,
    /// because a missing lookup target is skipped silently.
    /// </summary>
    class EntityManagerInterface
    {

        ///ConsumableCategory commands

        public bool ConsumableCategoryDelete(int consumableCategoryID, out string errMsg)
        {
            bool retVal = false;
            // errMsg starts empty and stays empty on success. Callers can therefore test the bool
            // or the message, but the bool is the reliable signal.
            errMsg = string.Empty;

            try
            {
                // The using block disposes the context when the block exits, whether the body
                // completes or throws into the catch below.
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    // First throws InvalidOperationException when no category has this ID. The
                    // catch below turns that into a false result, so deleting an unknown ID is
                    // reported as a failure rather than ignored.
                    var consumableCategory = entities.ConsumableCategory.Where(consCat => consCat.ConsumableCategoryID == consumableCategoryID).First();
                    entities.ConsumableCategory.Remove(consumableCategory);
                    entities.SaveChanges();
                    retVal = true;
                }

            }
            catch (Exception exc)
            {
                // Only one level of wrapping is unwrapped. If the cause is nested twice, the
                // message shown is that of the middle exception, not the innermost one.
                errMsg = string.Format("Exception in ConsumableCategoryDelete command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }

        /// <summary>
        /// Looks up a consumable and reports only the ID of its category. idCategory stays 0
        /// whenever the method returns false.
        /// </summary>
        public bool ConsumableCategoryGetFromConsumable(int consumableID, out int idCategory, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;
            idCategory = 0;
            
            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    // Include loads the category in the same query, so the navigation property is
                    // filled without a second round trip. If the consumable exists but has no
                    // category, the next line dereferences null and the method returns false with
                    // a NullReferenceException message.
                    var consumable = entities.Consumable.Include("ConsumableCategory").Where(co => co.ConsumableID == consumableID).First();
                    idCategory = consumable.ConsumableCategory.ConsumableCategoryID;

                    retVal = true;
                }

            }

            catch (Exception exc)
            {
                errMsg = string.Format("Exception in ConsumableCategoryGet command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }

        /// <summary>
        /// The out value defaults to an empty ConsumableCategory, so on failure the caller receives
        /// a blank object rather than null.
        /// </summary>
        public bool ConsumableCategoryGet(int consumableCategoryID, out ConsumableCategory consumableCategoryModified, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;
            consumableCategoryModified = new ConsumableCategory();
            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                   
                    // The ID filter selects the row, and the name ordering only decides which row
                    // First returns if more than one row carries the same ID. No match throws, and
                    // the method reports false.
                    var consumableCategory = entities.ConsumableCategory.OrderBy(consCat => consCat.ConsumableCategoryName).Where(consCat => consCat.ConsumableCategoryID == consumableCategoryID).First();
                    consumableCategoryModified = consumableCategory;
                    

                    retVal = true;

                }

            }

            catch (Exception exc)
            {
                errMsg = string.Format("Exception in ConsumableCategoryGet command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }

        public bool ConsumableCategoryGetList(out List<ConsumableCategory> ccList, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;
            ccList = new List<ConsumableCategory>();
            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    // Returns the whole category table with no filter and no ordering. An empty
                    // table yields an empty list and true.
                    var query = from cc in entities.ConsumableCategory
                                select cc;

                    List<ConsumableCategory> tmplist = query.ToList();
                    ccList = tmplist;

                    retVal = true;
                }
            }
            catch (Exception exc)
            {
                errMsg = string.Format("Exception in ConsumableCategoryGetList command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }

        /// <summary>
        /// Updates only the name and description of the category whose ID matches the argument. The
        /// argument object itself is never attached to the context.
        /// </summary>
        public bool ConsumableCategoryModify(ConsumableCategory consumableCategory, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;

            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    // FirstOrDefault makes an unknown ID a silent no-op. Nothing is saved, yet
                    // retVal still becomes true, so callers cannot tell "not found" from
                    // "updated".
                    var consumableCategoryModified = entities.ConsumableCategory.Where(consCat => consCat.ConsumableCategoryID == consumableCategory.ConsumableCategoryID).FirstOrDefault();
                    if (consumableCategoryModified != null)
                    {
                        consumableCategoryModified.ConsumableCategoryName = consumableCategory.ConsumableCategoryName;
                        consumableCategoryModified.Description = consumableCategory.Description;
                        // The row loaded above is tracked by the context, so changing its
                        // properties is enough. SaveChanges detects the changes and writes them
                        // without any explicit attach.
                        entities.SaveChanges();
                    }

                    retVal = true;
                }

            }


            catch (Exception exc)
            {
                errMsg = string.Format("Exception in ConsumableCategoryModify command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }

        /// <summary>
        /// Inserts a category only when no existing row has the argument's ID. When a row already
        /// has that ID, the method does nothing and still returns true.
        /// </summary>
        public bool ConsumableCategorySave(ConsumableCategory consumableCategory, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;

            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    var c = entities.ConsumableCategory.Where(cat => cat.ConsumableCategoryID == consumableCategory.ConsumableCategoryID).FirstOrDefault();
                    if (c==null)
                    {
                        // A fresh object is built and only the name and description are copied
                        // onto it. The argument's ID and any other state are therefore not carried
                        // into the inserted row.
                        ConsumableCategory cat = new ConsumableCategory();
                        cat.ConsumableCategoryName = consumableCategory.ConsumableCategoryName;
                        cat.Description = consumableCategory.Description;

                        entities.ConsumableCategory.Add(cat);
                        entities.SaveChanges();
                    }
                    retVal = true;
                }
            }
            catch (Exception exc)
            {
                errMsg = string.Format("Exception in ConsumableCategorySave command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }

        ///Consumable commands

        public bool ConsumableDelete(int consumableID, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;

            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    // First throws when the ID is unknown, and the catch reports false. Whether
                    // rows that reference this consumable block the delete depends on the
                    // database, and any such failure surfaces as the caught SaveChanges exception.
                    var consumable = entities.Consumable.Where(con => con.ConsumableID == consumableID).First();
                    entities.Consumable.Remove(consumable);
                    entities.SaveChanges();
                    retVal = true;
                }

            }
            catch (Exception exc)
            {
                errMsg = string.Format("Exception in StoreDelete command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }

        /// <summary>
        /// Lists the consumables of one category, sorted by ConsumableName. An unknown category ID
        /// gives an empty list and true.
        /// </summary>
        public bool ConsumableFromCategory(int categoryID, out List<Consumable> coList, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;
            coList = new List<Consumable>();
            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    // The filter goes through the ConsumableCategory navigation property, and
                    // Entity Framework translates it into a join in the generated SQL. The
                    // category itself is not loaded with the results.
                    var query = from co in entities.Consumable.OrderBy(co=>co.ConsumableName).Where(co=>co.ConsumableCategory.ConsumableCategoryID==categoryID)
                                select co;

                    List<Consumable> tmplist = query.ToList();
                    coList = tmplist;

                    retVal = true;
                }
            }
            catch (Exception exc)
            {
                errMsg = string.Format("Exception in ConsumableFromCategory command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }

        /// <summary>
        /// Get one consumable from id
        /// </summary>
        /// <param name="consumableID"></param>
        /// <param name="consumableModified"></param>
        /// <param name="errMsg"></param>
        /// <returns></returns>

        public bool ConsumableGet(int consumableID, out Consumable consumableModified, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;

            consumableModified = new Consumable();

            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    // The category is loaded eagerly, so consumableModified.ConsumableCategory can
                    // be read after the context is disposed. An unknown ID makes First throw, and
                    // the caller then receives false together with the blank Consumable created
                    // above.
                    var consumable = entities.Consumable.Include("ConsumableCategory").Where(co => co.ConsumableID == consumableID).First();

                    consumableModified = consumable;

                    retVal = true;


                }

            }


            catch (Exception exc)
            {
                errMsg = string.Format("Exception in ConsumableGet command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }
        /// <summary>
        /// Get one consumable from the name
        /// </summary>
        /// <param name="consumableName"></param>
        /// <param name="consumableModified"></param>
        /// <param name="errMsg"></param>
        /// <returns></returns>
        public bool ConsumableGet(string consumableName, out Consumable consumableModified, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;
            consumableModified = new Consumable();
            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    // Matches the name exactly. If several consumables share the name, First
                    // returns whichever row the database yields first, because no ordering is
                    // applied.
                    var consumable = entities.Consumable.Include("ConsumableCategory").Where(co => co.ConsumableName == consumableName).First();
                    
                    consumableModified = consumable;

                    retVal = true;
                    

                }

            }

            catch (Exception exc)
            {
                errMsg = string.Format("Exception in ConsumableGet command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }

        public bool ConsumableGetList(string consumableName, out List<VConsumableOrder> coList, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;
            coList = new List<VConsumableOrder>();
            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    // Returns every row of the VConsumableOrder set with no filter applied.
                    // Compare ConsumableOrderGetList, which keeps only the rows with an alert set.
                    var query = from wo in entities.VConsumableOrder
                                select wo;

                    List<VConsumableOrder> tmplist = query.ToList();
                    coList = tmplist;

                    retVal = true;
                }
            }
            catch (Exception exc)
            {
                errMsg = string.Format("Exception in ConsumableGetList command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }

        public bool ConsumableModify(Consumable consumable, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;

            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {

                    // The category is resolved by the ID found on the argument's category object.
                    // If consumable.ConsumableCategory is null, this line throws before anything
                    // changes and the method returns false. If no category has that ID, category
                    // is null and the assignment further down removes the consumable's category
                    // link.
                    var category=entities.ConsumableCategory.Where(catItem => catItem.ConsumableCategoryID == consumable.ConsumableCategory.ConsumableCategoryID).FirstOrDefault();
                    // FirstOrDefault again means an unknown ConsumableID changes nothing, while
                    // the method still reports true.
                    var consumableModified = entities.Consumable.Include("ConsumableCategory").Where(conItem => conItem.ConsumableID == consumable.ConsumableID).FirstOrDefault();

                    if (consumableModified != null)
                    {

                        consumableModified.ConsumableName = consumable.ConsumableName;
                        consumableModified.ConsumableType = consumable.ConsumableType;
                        consumableModified.Description = consumable.Description;
                        // The tracked category instance from this context is assigned, not the
                        // caller's object. This lets Entity Framework link to the existing row
                        // instead of treating the caller's detached category as new.
                        consumableModified.ConsumableCategory = category;

                        consumableModified.Comment = consumable.Comment;
                        consumableModified.Mark = consumable.Mark;
                        // UnitInStock is overwritten with whatever the caller passes. No
                        // arithmetic against the stored value happens here, so the caller must
                        // supply the final stock count.
                        consumableModified.UnitInStock = consumable.UnitInStock;
                        consumableModified.UnitWarningLevel = consumable.UnitWarningLevel;
                        consumableModified.UnitAlarmLevel = consumable.UnitAlarmLevel;

                        entities.SaveChanges();
                    }

                    retVal = true;
                    

                }

            }


            catch (Exception exc)
            {
                errMsg = string.Format("Exception in ConsumableModifiy command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;

        }

        public bool ConsumableOrderGetList(string consumableName, out List<VConsumableOrder> coList, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;
            coList = new List<VConsumableOrder>();
            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    // Keeps a row when either alert column is non-zero. For example, a row with
                    // AlertWarning 0 and AlertAlarm 1 is included, and a row with both at 0 is
                    // dropped.
                    var query = from co in entities.VConsumableOrder
                                where co.AlertWarning!=0 || co.AlertAlarm!=0
                                select co;

                    List<VConsumableOrder> tmplist = query.ToList();
                    coList = tmplist;

                    retVal = true;
                }
            }
            catch (Exception exc)
            {
                errMsg = string.Format("Exception in ConsumableOrderGetList command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }

        /// <summary>
        /// Inserts the caller's Consumable object itself, after pointing it at the category stored
        /// in the database. If that category is not found, nothing is inserted and true is still
        /// returned.
        /// </summary>
        public bool ConsumableSave(Consumable consumable, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;

            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    // The ID is copied into a local first, so the query compares against a plain
                    // value instead of walking the argument's object graph inside the expression.
                    // A null ConsumableCategory throws here and yields false.
                    var searchID = consumable.ConsumableCategory.ConsumableCategoryID;
                    var category = entities.ConsumableCategory.Where(cat => cat.ConsumableCategoryID == searchID).FirstOrDefault();
                    if (category!=null)
                    {
                        // Swapping in the tracked category matters. Adding an object graph marks
                        // untracked related entities as Added as well, so leaving the caller's
                        // category object attached could insert a duplicate category.
                        consumable.ConsumableCategory = category;

                        entities.Consumable.Add(consumable);

                        entities.SaveChanges();
                    }
                    retVal = true;
                }
            }
            catch (Exception exc)
            {
                errMsg = string.Format("Exception in ConsumableSave command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }

        ///Consumable_History

        public bool Consumable_HistorySave(int ConsumableID, string UserName, int movementType, int movementUnit, int FinalUnitInStock, 
            string InitialLocation, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;
            // Writes one history record that snapshots the consumable's current descriptive fields
            // together with the movement details supplied by the caller. The Consumable row itself
            // is not modified, so stock updates must be done separately, for example through
            // ConsumableModify.
            Consumable_History consHis = new Consumable_History();
            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    // An unknown ConsumableID skips the insert entirely and still returns true.
                    var cons = entities.Consumable.Where(conItem=>conItem.ConsumableID==ConsumableID).FirstOrDefault();
                    if (cons != null)
                    {
                        consHis.ConsumableID = cons.ConsumableID;
                        consHis.ConsumableName = cons.ConsumableName;

                        consHis.Mark = cons.Mark;
                        consHis.Type = cons.ConsumableType;
                        consHis.Description = cons.Description;
                        consHis.Comment = cons.Comment;
                        // FinalUnitInStock comes from the caller, not from cons.UnitInStock. The
                        // history therefore records whatever the caller states, even if it differs
                        // from the stored stock.
                        consHis.FinalUnitInStock = FinalUnitInStock;
                        // DateTime.Now stamps the record with the local time of the machine
                        // running this code, not UTC.
                        consHis.Date = DateTime.Now;
                        consHis.InitialLocation = InitialLocation;
                        consHis.UserName = UserName;
                        consHis.MovementUnit = movementUnit;
                        consHis.MovementType = movementType;

                        entities.Consumable_History.Add(consHis);
                        
                        entities.SaveChanges();
                    }
                    retVal = true;
                }
            }
            catch (Exception exc)
            {
                errMsg = string.Format("Exception in ConsumableSave command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }

        /// <summary>
        /// Works like Consumable_HistorySave but records a move between two locations. It sets
        /// FinalLocation and does not set MovementUnit, so that field keeps its default in the
        /// inserted record.
        /// </summary>
        public bool Consumable_HistorySaveMovement(int ConsumableID, string UserName, int movementType,          
            int FinalUnitInStock, string InitialLocation, string FinalLocation, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;
            Consumable_History consHis = new Consumable_History();
            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    // The snapshot fields are copied from the stored consumable at the moment of
                    // the call. Later edits to the consumable do not change history records that
                    // already exist.
                    var cons = entities.Consumable.Where(conItem => conItem.ConsumableID == ConsumableID).FirstOrDefault();
                    if (cons != null)
                    {
                        consHis.ConsumableID = cons.ConsumableID;
                        consHis.ConsumableName = cons.ConsumableName;

                        consHis.Mark = cons.Mark;
                        consHis.Type = cons.ConsumableType;
                        consHis.Description = cons.Description;
                        consHis.Comment = cons.Comment;
                        consHis.FinalUnitInStock = FinalUnitInStock;
                        consHis.Date = DateTime.Now;
                        consHis.InitialLocation = InitialLocation;
                        consHis.FinalLocation = FinalLocation;
                        consHis.UserName = UserName;
                        consHis.MovementType = movementType;

                        entities.Consumable_History.Add(consHis);

                        entities.SaveChanges();
                    }
                    retVal = true;
                }
            }
            catch (Exception exc)
            {
                errMsg = string.Format("Exception in ConsumableSave command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }
        ///Locker commands

        #region Locker

        public bool LockersClone(int IdStoreToClone, int IdNewStore, out string errMsg)
        {
            // Copies the lockers of one store to another store. It first loads every locker whose
            // Store has the source ID, then re-adds each one under IdNewStore.
            bool retVal = false;
            errMsg = string.Empty;

            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    // Include("Store") loads each locker's store with it, and the filter goes
                    // through the Store navigation property rather than the StoreID column.
                    var query = from lo in entities.Locker.Include("Store").Where(lo => lo.Store.StoreID == IdStoreToClone)
                                select lo;

                    var optimalStores = query.ToList();

                    if (optimalStores != null)
                    {
                        foreach (var le in optimalStores)
                        {
                            // Each loaded locker gets StoreID set to the target store and is
                            // passed to Add. SaveChanges runs once per locker, so if one save
                            // fails, the lockers processed before it stay saved and the method
                            // reports false.
                            le.StoreID = IdNewStore;
                            entities.Locker.Add(le);
                            entities.SaveChanges();
                        }

                    }
                    retVal = true;
                }

            }


            catch (Exception exc)
            {
                errMsg = string.Format("Exception in LockersClone command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;

        }

        public bool LockerDelete(int lockerID, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;

            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    // First throws for an unknown ID, which becomes a false result. Rows in
                    // Locker_Consumable that refer to this locker are not removed here.
                    var locker = entities.Locker.Where(lo => lo.LockerID == lockerID).First();
                    entities.Locker.Remove(locker);
                    entities.SaveChanges();
                    retVal = true;
                }

            }
            catch (Exception exc)
            {
                errMsg = string.Format("Exception in LockerDelete command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }

        /// <summary>
        /// Get Locker by ID
        /// </summary>
        /// <param name="lockerID"></param>
        /// <param name="lockerModified"></param>
        /// <param name="errMsg"></param>
        /// <returns></returns>
        public bool LockerGet(int lockerID, out Locker lockerModified, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;
            lockerModified = new Locker();
            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    // Store is included, so lockerModified.Store is filled in when the context
                    // closes. A missing ID gives false and a blank Locker.
                    var locker = entities.Locker.Include("Store").Where(loc => loc.LockerID == lockerID).First();
                    lockerModified = locker;

                    retVal = true;


                }

            }


            catch (Exception exc)
            {
                errMsg = string.Format("Exception in LockerGet command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }
        /// <summary>
        /// Get Locker by Name
        /// </summary>
        /// <param name="lockerName"></param>
        /// <param name="lockerModified"></param>
        /// <param name="errMsg"></param>
        /// <returns></returns>
        public bool LockerGet(string lockerName, out Locker lockerModified, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;
            lockerModified = new Locker();
            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    // Matches the locker name exactly, and duplicate names resolve to whichever
                    // row the database returns first.
                    var locker = entities.Locker.Include("Store").Where(loc => loc.LockerName == lockerName).First();
                    lockerModified = locker;

                    retVal = true;


                }

            }

            catch (Exception exc)
            {
                errMsg = string.Format("Exception in LockerGet command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }
        /// <summary>
        /// Get all Lockers in one Store
        /// </summary>
        /// <param name="IDStore"></param>
        /// <param name="loList"></param>
        /// <param name="errMsg"></param>
        /// <returns></returns>
        public bool LockerGetList(int IDStore, out List<Locker> loList, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;
            loList = new List<Locker>();
            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    // Filters through the Store navigation property, so the result holds only
                    // lockers linked to IDStore. Each locker carries its loaded Store, and an
                    // unknown store ID yields an empty list and true.
                    var query = from lo in entities.Locker.Include("Store").Where(lo => lo.Store.StoreID == IDStore)
                                select lo;

                    List<Locker> tmplist = query.ToList();
                    loList = tmplist;

                    retVal = true;
                }
            }
            catch (Exception exc)
            {
                errMsg = string.Format("Exception in LockerGetList command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }

        /// <summary>
        /// Updates a locker's name, store and dimensions from the argument, leaving LockerID as the
        /// key used for the lookup.
        /// </summary>
        public bool LockerModify(Locker locker, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;

            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {

                    // The target store is looked up by the ID on locker.Store. If locker.Store is
                    // null this throws; if the store does not exist, store is null and
                    // store.StoreID below throws. Both cases return false before any save.
                    var store = entities.Store.Where(storeItem => storeItem.StoreID == locker.Store.StoreID).FirstOrDefault();

                    var lockerModified = entities.Locker.Include("Store").Where(lo => lo.LockerID == locker.LockerID).FirstOrDefault();

                    if (lockerModified != null)
                    {
                        lockerModified.LockerName = locker.LockerName;
                        // Only the foreign key is set, not the Store navigation property. The
                        // Store loaded by Include on the line above still refers to the old store
                        // object in memory until SaveChanges runs.
                        lockerModified.StoreID = store.StoreID;

                        lockerModified.Layer = locker.Layer;
                        lockerModified.Width = locker.Width;
                        lockerModified.Deep = locker.Deep;

                        entities.SaveChanges();
                    }

                    retVal = true;

                }

            }


            catch (Exception exc)
            {
                errMsg = string.Format("Exception in LockerModifiy command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }

        /// <summary>
        /// Inserts the caller's Locker object after linking it to the stored Store with the given
        /// ID. If no such store exists, nothing is inserted and true is still returned.
        /// </summary>
        public bool LockerSave(Locker locker, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;
            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    var stoID = locker.Store.StoreID;
                    var store = entities.Store.Where(tni => tni.StoreID == stoID).FirstOrDefault();
                    if (store != null)
                    {
                        // Both the navigation property and the foreign key are set to the same
                        // store, so they cannot disagree when SaveChanges runs. Using the tracked
                        // store also stops Entity Framework from inserting a copy of the caller's
                        // Store object.
                        locker.Store = store;
                        locker.StoreID = stoID;

                        entities.Locker.Add(locker);

                        entities.SaveChanges();
                    }
                    retVal = true;
                }
            }
            catch (Exception exc)
            {
                errMsg = string.Format("Exception in LockerSave command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }
        #endregion //Locker
        ///LockerConsumable commands

        #region LockerConsumable

        public bool LockerConsumableDelete(int idConsumable, int idLocker, int deep, int width, int quantity, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;

            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    // A row is removed only when all five values match, including quantity. If the
                    // quantity has changed since the caller read it, First throws and the method
                    // returns false without deleting anything.
                    var lc = entities.Locker_Consumable.Where(sc => sc.ConsumableID == idConsumable && sc.LockerID == idLocker && sc.DeepPos == deep && sc.Width == width && sc.Quantity == quantity).First();
                    entities.Locker_Consumable.Remove(lc);
                    entities.SaveChanges();
                    retVal = true;
                }

            }
            catch (Exception exc)
            {
                errMsg = string.Format("Exception in LockerConsumableDelete command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }

        /// <summary>
        /// Fetches one placement row by locker, consumable, position and quantity, with Consumable
        /// and Locker loaded.
        /// </summary>
        public bool LockerConsumableGet(int idLocker, int idConsumable, int deep, int width, int qtt, out Locker_Consumable locker_Consumable, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;

            locker_Consumable = new Locker_Consumable();

            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    // The quantity must also match, so passing a stale quantity finds nothing.
                    // First then throws, and the caller gets false together with a blank
                    // Locker_Consumable.
                    var lc = entities.Locker_Consumable.Include("Consumable").Include("Locker").Where(lcItem => lcItem.ConsumableID == idConsumable && lcItem.LockerID == idLocker && lcItem.DeepPos == deep && lcItem.Width == width && lcItem.Quantity==qtt).First();

                    locker_Consumable = lc;

                    retVal = true;


                }

            }


            catch (Exception exc)
            {
                errMsg = string.Format("Exception in LockerConsumableGet command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }

        /// <summary>
        /// Serves as an occupancy check. It returns true when some row exists at this deep and
        /// width position in the locker, and false with the First exception message when the
        /// position is empty. The row it finds is not returned.
        /// </summary>
        public bool LockerConsumableGet(int idLocker, int deep, int width, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;

            Locker_Consumable locker_Consumable = new Locker_Consumable();

            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    // Both Include calls still run as part of the query, although only the
                    // existence of a row affects the result.
                    var lc = entities.Locker_Consumable.Include("Consumable").Include("Locker").Where(lcItem => lcItem.LockerID == idLocker && lcItem.DeepPos == deep && lcItem.Width == width).First();
                    retVal = true;


                }

            }


            catch (Exception exc)
            {
                errMsg = string.Format("Exception in LockerConsumableGet command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }

        /// <summary>
        /// Returns the consumable stored at one position of a locker. When the position is empty,
        /// First throws and the caller gets false with a blank Consumable.
        /// </summary>
        public bool LockerConsumableGetConsumable(int idLocker, int deep, int width, out Consumable consumable, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;

            consumable = new Consumable();

            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    var lc = entities.Locker_Consumable.Include("Consumable").Include("Locker").Where(lcItem => lcItem.LockerID == idLocker && lcItem.DeepPos == deep && lcItem.Width == width).First();

                    // Consumable was included in the query, so lc.Consumable is filled in and
                    // still readable after the context is disposed.
                    consumable = lc.Consumable;

                    retVal = true;


                }

            }


            catch (Exception exc)
            {
                errMsg = string.Format("Exception in LockerConsumableGet command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }
        public bool LockerConsumableGetListFromConsumable(int idConsumable, out List<Locker_Consumable> lcList, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;
            lcList = new List<Locker_Consumable>();
            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    // Lists every placement of one consumable across all lockers, with Locker and
                    // Consumable loaded on each row.
                    var query = from lc in entities.Locker_Consumable.Include("Locker").Include("Consumable").Where(lc => lc.ConsumableID == idConsumable) 
                                select lc;

                    List<Locker_Consumable> tmplist = query.ToList();
                    lcList = tmplist;

                    retVal = true;
                }
            }
            catch (Exception exc)
            {
                errMsg = string.Format("Exception in LockerConsumableGetList command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }

        /// <summary>
        /// Finds the placement of a consumable in one particular locker, ignoring position.
        /// </summary>
        public bool LockerConsumableGetLockerConsumableFromConsumable(int idLocker, int idConsumable, out Locker_Consumable lConsumableItem, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;
            lConsumableItem =new Locker_Consumable();
            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    // FirstOrDefault means no match sets the out value to null while retVal is
                    // still true. Callers must check for null even after a true result. When a
                    // consumable sits at several positions in the locker, only one of them is
                    // returned.
                    var lConsumable = entities.Locker_Consumable.Include("Locker").Include("Consumable").Where(lc => lc.ConsumableID == idConsumable && lc.LockerID==idLocker).FirstOrDefault();
                    
                    lConsumableItem = lConsumable;

                    retVal = true;
                }
            }
            catch (Exception exc)
            {
                errMsg = string.Format("Exception in LockerConsumableGetList command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }
        /// <summary>
        /// Returns one placement of the consumable in any locker. As with the overload above, a
        /// missing placement gives null together with true.
        /// </summary>
        public bool LockerConsumableGetLockerConsumableFromConsumable(int idConsumable, out Locker_Consumable lConsumableItem, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;
            lConsumableItem = new Locker_Consumable();
            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    var lConsumable = entities.Locker_Consumable.Include("Locker").Include("Consumable").Where(lc => lc.ConsumableID == idConsumable ).FirstOrDefault();
                    
                    lConsumableItem = lConsumable;

                    retVal = true;
                }
            }
            catch (Exception exc)
            {
                errMsg = string.Format("Exception in LockerConsumableGetList command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }
        /// <summary>
        /// Lists every placement row in one locker with Locker and Consumable loaded.
        /// LockerConsumableSave calls it to find positions that are already occupied.
        /// </summary>
        public bool LockerConsumableGetListFromLocker(int idLocker, out List<Locker_Consumable> lcList, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;
            lcList = new List<Locker_Consumable>();
            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    var query = from lc in entities.Locker_Consumable.Include("Locker").Include("Consumable").Where(lc => lc.LockerID == idLocker)
                                select lc;

                    List<Locker_Consumable> tmplist = query.ToList();
                    lcList = tmplist;

                    retVal = true;
                }
            }
            catch (Exception exc)
            {
                errMsg = string.Format("Exception in LockerConsumableGetList command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }

        /// <summary>
        /// Sets the quantity at one position of a locker for one consumable. Unlike the delete and
        /// get methods, quantity is not part of the match, so the stored quantity is simply
        /// replaced.
        /// </summary>
        public bool LockerConsumableModifyQuantity(int idLocker, int idConsumable, int deepPos, int widthPos, int quantity, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;

            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    
                    // If no placement matches the locker, consumable and position, nothing is
                    // saved and true is returned anyway.
                    var lcModified = entities.Locker_Consumable.Where(lc => lc.ConsumableID == idConsumable && lc.LockerID == idLocker && lc.DeepPos==deepPos && lc.Width==widthPos).FirstOrDefault();
                    if (lcModified != null)
                    {
                        lcModified.Quantity = quantity;
                        
                        entities.SaveChanges();
                    }

                    retVal = true;
                    

                }

            }


            catch (Exception exc)
            {
                errMsg = string.Format("Exception in LockerConsumableModifyQuantity command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }

        /// <summary>
        /// Places a consumable at a deep and width position in a locker, as long as that position
        /// holds no row yet. The rule is one row per position, whatever the consumable. The result
        /// is false, with an empty errMsg, when the locker or consumable does not exist or when the
        /// position is already taken.
        /// </summary>
        public bool LockerConsumableSave(int idLocker, int idConsumable, int deepPos, int widthPos, int quantity, out string errMsg)
        {
            bool retVal = false;
            // These values are replaced by the out arguments of the nested call below, so its
            // errMsg becomes this method's errMsg whenever the list cannot be read.
            List<Locker_Consumable> lcList =new List<Locker_Consumable>();

            errMsg = string.Empty;
            Locker_Consumable lc = new Locker_Consumable();
            bool newLCAdded = true;
            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    var lockerEntItem = entities.Locker.Where(loc => loc.LockerID == idLocker).FirstOrDefault();
                    var consEntItem = entities.Consumable.Where(con => con.ConsumableID == idConsumable).FirstOrDefault();
                    // Both the locker and the consumable must exist before anything else happens.
                    // Otherwise retVal stays false and errMsg stays empty, so an empty message
                    // does not mean success here.
                    if (lockerEntItem != null && consEntItem != null)
                    {
                        lc.LockerID = idLocker;
                        lc.ConsumableID = idConsumable;
                        lc.DeepPos = deepPos;
                        lc.Width = widthPos;
                        lc.Quantity = quantity;
                        // The nested call opens its own separate context. The occupancy check and
                        // the insert therefore do not share a transaction, and a row added by
                        // someone else in between is not seen.
                        if (LockerConsumableGetListFromLocker(idLocker, out lcList, out errMsg))
                        {
                            if (lcList.Count == 0)
                            {
                                newLCAdded = true;
                                retVal = true;

                            }

                            else
                            {
                                if (lcList.Count > 0)
                                {
                                    foreach (var item in lcList)
                                    {
                                        // Any existing row at the same deep and width position
                                        // blocks the insert, even one holding a different
                                        // consumable. For example, with a row at deep 1 and width
                                        // 2, saving at (1,2) is refused and saving at (1,3) goes
                                        // ahead.
                                        if (item.DeepPos == deepPos && item.Width == widthPos)
                                        {
                                            newLCAdded = false;
                                            break;
                                        }
                                    }
                                }


                            }
                            // newLCAdded starts true, so an empty locker, or a locker with no row
                            // at this position, reaches the insert. Only a position clash skips it
                            // and leaves retVal false.
                            if (newLCAdded == true)
                            {
                                entities.Locker_Consumable.Add(lc);
                                entities.SaveChanges();

                                retVal = true;
                            }
                        }
                    }
                }
            }


            catch (Exception exc)
            {
                errMsg = string.Format("Exception in LockerConsumableSave command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;

        }

        #endregion //LockerConsumable
        ///Store commands

        #region Store 

        /// <summary>
        /// Add the Store already defined in the Locker form, to the locker that was added in the form
        /// </summary>
        /// <param name="store"></param>
        /// <param name="errMsg"></param>
        /// <returns></returns>
        public bool StoreClone(Store store, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;
            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    
                        // Resolves the tree node by the ID on store.TreeNodeItem and attaches the
                        // tracked node before the store is added. This prevents Entity Framework
                        // from inserting a copy of the node. A null TreeNodeItem throws and
                        // returns false.
                        var tniID = store.TreeNodeItem.TreeNodeItemID;
                        var tni = entities.TreeNodeItem.Where(tniItem => tniItem.TreeNodeItemID == tniID).FirstOrDefault();
                        if (tni != null)
                        {
                            store.TreeNodeItem = tni;
                            

                            entities.Store.Add(store);

                            entities.SaveChanges();
                        }
                    // retVal becomes true even when no tree node matched and nothing was inserted.
                    retVal = true;
                }
            }
            catch (Exception exc)
            {
                errMsg = string.Format("Exception in StoreClone command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }

        public bool StoreDelete(int storeID, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;

            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    // First throws for an unknown ID, giving false. Lockers that point at this
                    // store are not touched here.
                    var store = entities.Store.Where(st => st.StoreID == storeID).First();
                    entities.Store.Remove(store);
                    entities.SaveChanges();
                    retVal = true;
                }

            }
            catch (Exception exc)
            {
                errMsg = string.Format("Exception in StoreDelete command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }

        /// <summary>
        /// Gets one store from the id
        /// </summary>
        /// <param name="storeID"></param>
        /// <param name="storeModified"></param>
        /// <param name="errMsg"></param>
        /// <returns></returns>
        public bool StoreGet(int storeID, out Store storeModified, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;
            storeModified = new Store();
            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    // TreeNodeItem is included, so the store's location node is available to the
                    // caller once the context is disposed.
                    var store = entities.Store.Include("TreeNodeItem").Where(st => st.StoreID == storeID).First();
                    storeModified = store;

                    retVal = true;


                }

            }


            catch (Exception exc)
            {
                errMsg = string.Format("Exception in StoreGet command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }
        /// <summary>
        /// Get the store of a clone store(when user press ok in "Add Locker" but not the "Add Store"), by nameStore
        /// </summary>
        /// <param name="storeName"></param>
        /// <param name="storeModified"></param>
        /// <param name="errMsg"></param>
        /// <returns></returns>
        public bool StoreGetClone(string storeName, out Store storeModified, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;
            storeModified = new Store();
            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    Store store2;
                    // Collects every store with exactly this name, including TreeNodeItem, and
                    // then keeps only one of them.
                    var query = from st in entities.Store.Include("TreeNodeItem").Where(st => st.StoreName == storeName)
                                select st;

                    var optimalStores = query.ToList();

                    // Takes the last store in the list. The query has no ordering, so "last" means
                    // last in the order the database returns the rows. With no match, Count is 0,
                    // the index -1 throws ArgumentOutOfRangeException, and the method returns
                    // false.
                    store2 = optimalStores[optimalStores.Count - 1];

                    storeModified = store2;
                    retVal = true;


                }

            }


            catch (Exception exc)
            {
                errMsg = string.Format("Exception in StoreGet command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }

        /// <summary>
        /// Get all Store in the databse
        /// </summary>
        /// <param name="storeName"></param>
        /// <param name="stoList"></param>
        /// <param name="errMsg"></param>
        /// <returns></returns>
        public bool StoreGetList(string storeName, out List<Store> stoList, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;
            stoList = new List<Store>();
            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    // The storeName argument plays no part in the query, which returns every store
                    // with its TreeNodeItem loaded.
                    var query = from st in entities.Store.Include("TreeNodeItem")
                                select st;

                    List<Store> tmplist = query.ToList();
                    stoList = tmplist;

                    retVal = true;
                }
            }
            catch (Exception exc)
            {
                errMsg = string.Format("Exception in StoreGetList command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }

        /// <summary>
        /// Get all Store in the databas
        /// </summary>
        /// <param name="stoList"></param>
        /// <param name="errMsg"></param>
        /// <returns></returns>
        public bool StoreGetList(out List<Store> stoList, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;
            stoList = new List<Store>();
            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    // Returns every store without loading TreeNodeItem. Callers that need the
                    // location node should use the other overload or StoreGet.
                    var query = from sto in entities.Store
                                select sto;

                    List<Store> tmplist = query.ToList();
                    stoList = tmplist;

                    retVal = true;
                }
            }
            
            catch (Exception exc)
            {
                errMsg = string.Format("Exception in StoreGetList command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }

        /// <summary>
        /// Updates a store's name, description, comment and location. The location is found by the
        /// name of the node attached to the argument.
        /// </summary>
        public bool StoreModify(Store store, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;

            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {

                    // The node is matched by TreeNodeItemName, not by ID. If several nodes share
                    // that name, one of them is chosen. If none has it, tni is null and
                    // tni.TreeNodeItemID further down throws, so the method returns false and
                    // saves nothing.
                    var tni = entities.TreeNodeItem.Where(tniItem => tniItem.TreeNodeItemName == store.TreeNodeItem.TreeNodeItemName).FirstOrDefault();
                    var storeModified = entities.Store.Include("TreeNodeItem").Where(st => st.StoreID == store.StoreID).FirstOrDefault();
                    if (storeModified != null)
                    {
                        storeModified.StoreName = store.StoreName;
                        storeModified.Description = store.Description;
                        // Only the foreign key TreeLocationID is set. The TreeNodeItem loaded by
                        // Include still holds the old node in memory until SaveChanges runs.
                        storeModified.TreeLocationID = tni.TreeNodeItemID;

                        storeModified.Comment = store.Comment;

                        entities.SaveChanges();
                    }

                    retVal = true;
                
                }

            }


            catch (Exception exc)
            {
                errMsg = string.Format("Exception in StoreModify command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }
        /// <summary>
        /// Add a new store
        /// </summary>
        /// <param name="store"></param>
        /// <param name="tniDefined">tniDefined is true when the tni was especificated</param>
        /// <param name="errMsg"></param>
        /// <returns></returns>

        public bool StoreSave(Store store, bool tniDefined, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;
            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    
                    // When tniDefined is true, the store is linked to the stored node whose ID
                    // matches store.TreeNodeItem. An unknown node ID skips the insert and still
                    // returns true.
                    if (tniDefined)
                    {
                        var tniID = store.TreeNodeItem.TreeNodeItemID;
                        var tni = entities.TreeNodeItem.Where(tniItem => tniItem.TreeNodeItemID == tniID).FirstOrDefault();
                        if (tni != null)
                        {
                            store.TreeNodeItem = tni;

                            entities.Store.Add(store);

                            entities.SaveChanges();
                        }
                    }

                    else
                    {
                        // When tniDefined is false, the first node found only serves as a check
                        // that at least one tree node exists. It is not assigned to the store,
                        // which is added with whatever location data the caller already set on it.
                        var tni = (from t in entities.TreeNodeItem select t).FirstOrDefault();
                        if (tni != null)
                        {
                            entities.Store.Add(store);

                            entities.SaveChanges();
                        }
                    }
                    retVal = true;
                }
            }
            catch (Exception exc)
            {
                errMsg = string.Format("Exception in StoreSave command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }
        #endregion //Store

        /// <summary>
        /// Get list of Suppliers in the database
        /// </summary>
        /// <param name="supplierList"></param>
        /// <param name="errMsg"></param>
        /// <returns></returns>
        #region SupplierMethods

        public bool SupplierGetList(out List<Supplier> supplierList, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;

            supplierList = new List<Supplier>();

            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    // Suppliers are returned sorted by SupplierName. An empty table gives an empty
                    // list and true.
                    var result = from sup in entities.Supplier
                                 orderby sup.SupplierName
                                 select sup;

                    var tmpList = result.ToList<Supplier>();

                    supplierList = tmpList;

                    retVal = true;
                }
            }
            catch (Exception exc)
            {
                errMsg = string.Format("Exception in SupplierGetList command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }

        public bool SupplierGet(int idSupplier, out Supplier supplier, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;

            supplier = new Supplier();

            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    // First throws for an unknown supplier ID, so the caller receives false
                    // together with the blank Supplier created above. No related data is included.
                    var query = entities.Supplier.Where(sup => sup.SupplierID == idSupplier).First();
                    supplier = query;

                    retVal = true;


                }

            }


            catch (Exception exc)
            {
                errMsg = string.Format("Exception in SupplierGet command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }

        #endregion

        ///Supplier_Consumable commands
        #region Supplier_Consumable

        /// <summary>
        /// Delete the SupplierConsumable based on consumableID and supplierID
        /// </summary>
        /// <param name="consumableID"></param>
        /// <param name="supplierID"></param>
        /// <param name="errMsg"></param>
        /// <returns></returns>
        public bool SupplierConsumableDelete(int consumableID, int supplierID, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;

            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    // Removes the link between one consumable and one supplier, matched by both
                    // IDs. When no such link exists, First throws and the method returns false.
                    var sc = entities.Supplier_Consumable.Where(scItem => scItem.ConsumableID == consumableID && scItem.SupplierID==supplierID).First();
                    entities.Supplier_Consumable.Remove(sc);
                    entities.SaveChanges();
                    retVal = true;
                }

            }
            catch (Exception exc)
            {
                errMsg = string.Format("Exception in StoreDelete command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }
        /// <summary>
        /// Get one SupplierConsumable from consumableID and supplierID
        /// </summary>
        /// <param name="consumableID"></param>
        /// <param name="supplierID"></param>
        /// <param name="supplier_Consumable"></param>
        /// <param name="errMsg"></param>
        /// <returns></returns>
        public bool SupplierConsumableGet(int consumableID, int supplierID, out Supplier_Consumable supplier_Consumable, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;

            supplier_Consumable = new Supplier_Consumable();

            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                   
                    // Consumable and Supplier are both loaded with the link, so the caller can
                    // read both sides of it after the context is disposed.
                    var sc =entities.Supplier_Consumable.Include("Consumable").Include("Supplier").Where(scItem => scItem.ConsumableID == consumableID && scItem.SupplierID==supplierID).First();

                    supplier_Consumable = sc;

                    retVal = true;


                }

            }


            catch (Exception exc)
            {
                errMsg = string.Format("Exception in SupplierConsumableGet command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }
       /// <summary>
       /// Get the Supplier with ConsumableID
       /// </summary>
       /// <param name="consumableID"></param>
       /// <param name="supplier"></param>
       /// <param name="errMsg"></param>
       /// <returns></returns>
        public bool GetSupplierFromConsumable(int consumableID, out Supplier supplier, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;

            supplier = new Supplier();

            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    // Finds a link for the consumable, choosing whichever row the database returns
                    // first when the consumable has several suppliers. Without any link, First
                    // throws and the method returns false.
                    var scSelected = entities.Supplier_Consumable.Include("Consumable").Include("Supplier").Where(sc => sc.ConsumableID == consumableID).First();

                    // A second query loads that supplier with its Supplier_Consumable collection,
                    // so the returned Supplier carries all of its consumable links, not only the
                    // one used to find it.
                    var sup = entities.Supplier.Include("Supplier_Consumable").Where(su => su.SupplierID == scSelected.SupplierID).First();
                    
                    supplier = sup;

                    retVal = true;


                }

            }


            catch (Exception exc)
            {
                errMsg = string.Format("Exception in GetSupplierFromConsumable command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }
        /// <summary>
        /// Get the SupplierConsumable with Consumable ID
        /// </summary>
        /// <param name="consumableID"></param>
        /// <param name="supConList"></param>
        /// <param name="errMsg"></param>
        /// <returns></returns>
        public bool GetSuppliersFromConsumable(int consumableID, out List<Supplier_Consumable> supConList, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;
            supConList = new List<Supplier_Consumable>();
            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    // Returns every supplier link for the consumable with Consumable and Supplier
                    // loaded. A consumable with no suppliers yields an empty list and true.
                    var query = from sc in entities.Supplier_Consumable.Include("Consumable").Include("Supplier").Where(sc => sc.ConsumableID == consumableID)
                                select sc;

                    var optimalLockers = query.ToList();
                    supConList = optimalLockers;

                    retVal = true;
                }
            }


            catch (Exception exc)
            {
                errMsg = string.Format("Exception in StoreGetList command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }


        /// <summary>
        /// Modify a SupplierConsumable
        /// </summary>
        /// <param name="consumableID"></param>
        /// <param name="supplierIdOld"></param>
        /// <param name="supplierIdNew"></param>
        /// <param name="reference"></param>
        /// <param name="UnitPrice"></param>
        /// <param name="UnitInOrders"></param>
        /// <param name="QuantityPerUnit"></param>
        /// <param name="errMsg"></param>
        /// <returns></returns>
        public bool SupplierConsumableModify(int consumableID, int supplierIdOld, int supplierIdNew, string reference, decimal UnitPrice, int UnitInOrders, int QuantityPerUnit, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;

            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    // The existing link is located by consumableID and supplierIdOld. If none
                    // exists, nothing changes and the method still reports true.
                    var scModified = entities.Supplier_Consumable.Where(sc => sc.ConsumableID == consumableID && sc.SupplierID == supplierIdOld).FirstOrDefault();
                    if(scModified != null)
                    {
                        // SupplierID is also one of the lookup values, so after this change the
                        // same link is found with supplierIdNew instead. Passing equal old and new
                        // IDs updates only the price, reference and quantity fields.
                        scModified.SupplierID = supplierIdNew;
                        scModified.ReferenceConsumable = reference;
                        scModified.UnitPrice = UnitPrice;
                        scModified.UnitInOrders = UnitInOrders;
                        scModified.QuantityPerUnit = QuantityPerUnit;
                       
                        
                        entities.SaveChanges();
                    }

                    retVal = true;


                }

            }


            catch (Exception exc)
            {
                errMsg = string.Format("Exception in SupplierConsumableModifiy command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;

        }

        /// <summary>
        /// Add a new SupplierConsumable
        /// </summary>
        /// <param name="consumableID"></param>
        /// <param name="supplierID"></param>
        /// <param name="referenceConsumable"></param>
        /// <param name="unitPrice"></param>
        /// <param name="unitInOrders"></param>
        /// <param name="QuantityPerUnit"></param>
        /// <param name="errMsg"></param>
        /// <returns></returns>
        public bool SupplierConsumableSave(int consumableID, int supplierID, string referenceConsumable, decimal? unitPrice, int unitInOrders, int QuantityPerUnit, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;
            Supplier_Consumable sc = new Supplier_Consumable();
            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    // Both ends of the link must exist, otherwise nothing is inserted while retVal
                    // still becomes true. No check is made for an existing link between the same
                    // pair.
                    var supEntItem = entities.Supplier.Where(sup=>sup.SupplierID==supplierID).FirstOrDefault();
                    var consEntItem = entities.Consumable.Where(con=>con.ConsumableID==consumableID).FirstOrDefault();
                    if (supEntItem != null && consEntItem != null)
                    {
                        sc.ConsumableID = consumableID;
                        sc.SupplierID = supplierID;
                        sc.ReferenceConsumable = referenceConsumable;
                        // unitPrice is nullable and copied as given, so a null argument stores no
                        // price on the link.
                        sc.UnitPrice = unitPrice;
                        sc.UnitInOrders = unitInOrders;
                        sc.QuantityPerUnit = QuantityPerUnit;
                        
                        entities.Supplier_Consumable.Add(sc);
                        entities.SaveChanges();
                    }
                    retVal = true;
                }
            }
            catch (Exception exc)
            {
                errMsg = string.Format("Exception in SupplierConsumableSave command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;

        }


        #endregion

        ///TreeNodeItem commands
        ///

        public bool TreeNodeItemGetList(out List<TreeNodeItem> tniList, out string errMsg)
        {
            bool retVal = false;
            errMsg = string.Empty;
            tniList =  new List<TreeNodeItem>();
            try
            {
                using (DRADENOR_Entities entities = Globals.GetDradeNorEntities())
                {
                    // Keeps only nodes whose TreeType equals the Location member of
                    // Enumerations.TreeType, compared as an int. Nodes of other tree types never
                    // appear in the list.
                    var query = from tni in entities.TreeNodeItem.Where(tni=>tni.TreeType==(int)Enumerations.TreeType.Location)
                                select tni;

                    List<TreeNodeItem> tmplist = query.ToList();
                    tniList = tmplist;

                    retVal = true;
                }
            }
            catch (Exception exc)
            {
                errMsg = string.Format("Exception in TreeNodeItemGetList command: {0}", exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }

            return retVal;
        }
    }
}
