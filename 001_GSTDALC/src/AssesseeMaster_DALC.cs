using System;

namespace GSTDALC
{
	/// <summary>
	/// Summary description for AssesseeMaster_DALC.
	/// </summary>
	/// 
	[Serializable] 
	public class AssesseeMaster_DALC :BaseDALC
	{
			public AssesseeMaster_DALC()
			{
			}
		    public AssesseeMaster_DALC(int CompID):base(CompID)
		    {}

		    /// <summary>Saves the organisation's assessees in its own (company) database.</summary>
		    public bool AddListOfAssessee(System.Collections.Generic.List<GSTEntity.EntityPChild> AssesseeList, ref BrasatiaException.BrasatiaException webexception)
		    {
		        return Insert_New(AssesseeList, ref webexception);
		    }
		}
}
