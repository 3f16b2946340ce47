using System;
using System.ComponentModel.Design;

namespace C1.C1Excel.Design
{
	/// <summary>
	/// Design-time support of the component in a forms designer; adds nothing to the
	/// framework's component designer.
	/// </summary>
	public class C1XLBookDesigner : ComponentDesigner
	{
	}
}
