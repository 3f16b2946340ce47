using System;
using System.ComponentModel;

namespace C1.Win
{
	/// <summary>
	/// The component's licence check, which the constructor runs first. No licence can be had
	/// here, so it always refuses.
	/// </summary>
	internal static class ProviderInfo
	{
		internal static void Validate(Type type, object instance)
		{
			throw new LicenseException(type, instance, "No valid licence was found for " + type.FullName + ".");
		}
	}
}
