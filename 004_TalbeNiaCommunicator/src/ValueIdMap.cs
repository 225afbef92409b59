/*
 * Declares an empty internal class with only a default constructor.
 */
namespace TalbeNia.Communicator
{
	class ValueIdMap
	{
		public ValueIdMap()
		{
		}
	}
}
