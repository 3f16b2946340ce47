// Part of the eBay SDK that the VB program uses (missing from the first commit). Namespace
// eBay.SDK.Attributes lives in an assembly of its own that only the VB program references: in
// 004 it would hide the class eBay.SDK.Model.Attributes.Attributes.
namespace eBay.SDK.Attributes
{
	/// <summary>
	/// What renders and edits an item's attributes (frmEbay keeps one; the program uses no
	/// member of it).
	/// </summary>
	public interface IAttributesMaster
	{
	}
}
