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
		}
}
