/*
 * Empty class; the structure creates one as Well, but well values are stored in Header.
 */
namespace SOLVEREX.Libraries.LASFileReader
{
	public class LASWell
	{
		public LASWell() 
		{
		}
	}
}
