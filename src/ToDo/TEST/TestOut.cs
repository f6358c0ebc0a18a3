/*
 * Declares an empty class with only a parameterless constructor.
 */
namespace ToDo.TEST
{
	class TestOut
	{

		//
		public TestOut()
		{

		}

	}
}
