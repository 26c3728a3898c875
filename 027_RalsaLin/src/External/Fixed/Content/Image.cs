/*
 * Abstract base for image content; the internal constructor keeps subclasses inside this assembly.
 */
namespace External.Fixed.Content
{
	internal abstract class Image
	{

		internal Image()
		{
		}

	}
}
