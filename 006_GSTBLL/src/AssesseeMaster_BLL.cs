using System.Windows.Forms;
using System.Collections.Generic;
using GSTEntity;
using GSTUtility;
using BrasatiaException;



/*Start : Class is  used to handle the Bll functions related Assessee Entry*/
namespace GSTBLL
{
    /// <summary>
    /// Builds one assessee entity graph in memory: master rows and state-list rows attached to a
    /// working entity, which is then pushed into a list.
    /// </summary>
    public class AssesseeMaster_BLL :bll_UtilFunction
   {
        #region â  Global Variable Declaration  â

        #region  - .Net Controls Variable -

            DialogResult dr;

        #endregion  - .Net Controls Variable -
       
        #region  - BrasatiaException Variable -
        
            BrasatiaException.BrasatiaException webex;

        #endregion  - BrasatiaException Variable -
       
        #region  - SuperType Variable -
        
        /// <summary>
        /// Finished entities. Each AddAssesseeMasterRecord call appends the current working entity.
        /// </summary>
        protected List<EntityPChild> AssesseeMasterList;
        EntityPChild er;
        public AssesseeMaster DataAssesseeMaster;
        public AssesseeStateList DataAssesseeStateList;
        #endregion  - SuperType Variable -

        #endregion â  Global Variable Declaration  â

        #region â  Constructor  â

        /// <summary>
        /// Starts with empty buffers so the Add methods can run without setup.
        /// </summary>
        public AssesseeMaster_BLL()
        {
            AssesseeMasterList = new List<EntityPChild>();
            er = new EntityPChild();
            DataAssesseeMaster = new AssesseeMaster();
            DataAssesseeStateList = new AssesseeStateList();
        }

        #endregion â  Constructor  â

        #region Call AddAssesseeMasterRecord Function
        /// <summary>
        /// This is a Function to AddAssesseeMasterRecord .
        /// </summary>
        public void AddAssesseeMasterRecord()
        {
            // Call this after attaching masters and state lists, because the working entity is
            // replaced right after.
            ListManipulation<EntityPChild>.Add(AssesseeMasterList, er);
            // The fresh entity keeps later additions out of the record just stored.
            er = new EntityPChild();
        }
        #endregion Call AddAssesseeMasterRecord Function

        #region Call AddAssesseeMasters Function
        /// <summary>
        /// This is a Function to AddAssesseeMasters Control .
        /// </summary>
        public void AddAssesseeMasters()
        {
            // Attaches the filled master to the current working entity. A new object is then
            // created so that later edits don't change the attached one.
            AssocEntityPChildDETAILPMaster<EntityPChild, AssesseeMaster>.Add(er, DataAssesseeMaster);
            DataAssesseeMaster = new AssesseeMaster();
        }
        #endregion Call AddAssesseeMasters Function

        #region Call AddAssesseeStateList Function
        /// <summary>
        /// This is a Function to AddAssesseeStateList .
        /// </summary>
        public void AddAssesseeStateList()
        {
            // Attaches the filled state-list row to the current working entity.
            AssocEntityPChildDETAILPChild<EntityPChild, AssesseeStateList>.Add(EntityPChild.GetEntityPChild(er), DataAssesseeStateList);
            DataAssesseeStateList = new AssesseeStateList();
        }
        #endregion Call AddAssesseeStateList Function
   }
}

/*End : Class is  used to handle the Bll functions related Assessee Entry */
