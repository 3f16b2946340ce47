using System;
using System.Collections;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace eBay.SDK.Integration
{
	/// <summary>
	/// The collection class.
	/// </summary>
	[ClassInterfaceAttribute(ClassInterfaceType.None),
	Serializable()]
	public sealed class EmailTemplateCollection : CollectionBase, IEmailTemplateCollection
	{
		#region -- Constructors --
		/// <summary>
		/// Create an instance of the EmailTemplateCollection class.
		/// </summary>
		public EmailTemplateCollection()
		{
		}

		/// <summary>
		/// Create an instance of the EmailTemplateCollection class.
		/// </summary>
		/// <param name="value">A array.</param>
		public EmailTemplateCollection( IEmailTemplate[] value )
		{
			this.AddRange (value);
		}

		/// <summary>
		/// Create an instance of the EmailTemplateCollection class.
		/// </summary>
		/// <param name="value">A collection.</param>
		public EmailTemplateCollection( IEmailTemplateCollection value )
		{
			this.AddRange (value);
		}
		#endregion -- Constructors --

		#region -- Functions --

		/// <summary>
		/// Gets or sets item at the specified index.
		/// </summary>
		public IEmailTemplate this[int index]
		{
			// Going through InnerList skips the CollectionBase OnValidate, OnSet and OnInsert
			// hooks, so nothing checks what is stored; a null template can be set here.
			get { return (IEmailTemplate)InnerList[index]; }
			set { InnerList[index] = value; }
		}

		/// <summary>
		/// Add a new item to collection.
		/// </summary>
		/// <param name="value">The item to be added.</param>
		/// <returns>The index where the new item is added at.</returns>
		public int Add (IEmailTemplate value)
		{
			return (InnerList.Add (value));
		}

		/// <summary>
		/// Add a range of new item to collection.
		/// </summary>
		/// <param name="items">The items to be added.</param>
		public void AddRange ( IEmailTemplate[] items )
		{
			// A null array makes ArrayList.AddRange throw ArgumentNullException, so the array
			// constructor throws on null as well.
			InnerList.AddRange (items);
		}

		/// <summary>
		/// Add a range of new item to collection.
		/// </summary>
		/// <param name="items">The items to be added.</param>
		public void AddRange (IEmailTemplateCollection items)
		{
			// Passing an IEmailTemplateCollection to ArrayList.AddRange only works because
			// CollectionBase implements ICollection; items are appended in the source's
			// enumeration order.
			InnerList.AddRange (items);
		}

		/// <summary>
		/// Check whether an item exists.
		/// </summary>
		/// <param name="value">The item to be checked.</param>
		/// <returns>Wheter item exists in collection.</returns>
		public bool Contains (IEmailTemplate value)
		{
			// Equality uses Equals on the stored templates, which is reference equality unless the
			// template type overrides it.
			return (InnerList.Contains (value));
		}

		/// <summary>
		/// The CopyTo.
		/// </summary>
		/// <param name="array">The IEmailTemplate array.</param>
		/// <param name="index">The index.</param>
		public void CopyTo ( IEmailTemplate[] array, int index )
		{
			InnerList.CopyTo(array, index);
		}

		/// <summary>
		/// The IndexOf.
		/// </summary>
		/// <param name="value">The IEmailTemplate object.</param>
		/// <returns>The index.</returns>
		public int IndexOf (IEmailTemplate value)
		{
			return (InnerList.IndexOf (value));
		}

		/// <summary>
		/// The Insert.
		/// </summary>
		/// <param name="index">The index.</param>
		/// <param name="value">The IEmailTemplate object.</param>
		public void Insert (int index, IEmailTemplate value)
		{
			// Index may equal the count, which appends; later items shift up by one.
			InnerList.Insert (index, value);
		}

		/// <summary>
		/// Get the number of items within the collection.
		/// </summary>
		/// <returns>The number of items</returns>
		public int ItemCount()
		{
			return InnerList.Count;
		}

		/// <summary>
		/// The ItemAt.
		/// </summary>
		/// <param name="index">The index.</param>
		public IEmailTemplate ItemAt ( int index )
		{
			// Same lookup as the indexer, offered as a method for COM clients that cannot call an
			// indexer; an index outside 0..Count-1 throws ArgumentOutOfRangeException.
			return (IEmailTemplate) InnerList[index];
		}

		/// <summary>
		/// Removes content from the collection.
		/// </summary>
		/// <param name="value">The IEmailTemplate object.</param>
		public void Remove (IEmailTemplate value)
		{
			// Only the first equal item is removed, and a missing item is ignored without error.
			InnerList.Remove (value);
		}
		#endregion -- Functions --
	}
}
