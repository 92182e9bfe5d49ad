/*
 * Empty class whose assembly the localization service uses to locate resources.
 */
namespace Resources_Class
{
	class CommonResources
	{
	}
}
