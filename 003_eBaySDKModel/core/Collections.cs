// Core of the eBay SDK that 003 and 004 are pieces of: the typed collections the model uses.
using System;
using System.Collections;

namespace eBay.SDK
{
	/// <summary>
	/// Base of the SDK's typed collections (CategoryCollection, SaleCollection...).
	/// </summary>
	[Serializable]
	public abstract class SdkCollection<T> : CollectionBase
	{
		public T this[int index]
		{
			get { return (T)InnerList[index]; }
			set { InnerList[index] = value; }
		}

		public int Add(T value)
		{
			return InnerList.Add(value);
		}

		public void AddRange(ICollection values)
		{
			InnerList.AddRange(values);
		}

		public bool Contains(T value)
		{
			return InnerList.Contains(value);
		}

		public void Remove(T value)
		{
			InnerList.Remove(value);
		}
	}

	public interface IStringCollection : ICollection
	{
		string this[int index] { get; set; }
		int Add(string value);
		void AddUnique(string value);
		void AddRange(IStringCollection values);
		bool Contains(string value);
		void Remove(string value);
	}

	/// <summary>
	/// A list of strings; the model keeps the names of the properties set on an object in one.
	/// </summary>
	[Serializable]
	public class StringCollection : SdkCollection<string>, IStringCollection
	{
		/// <summary>
		/// Adds the value unless the collection holds it already.
		/// </summary>
		public void AddUnique(string value)
		{
			if (!Contains(value))
			{
				Add(value);
			}
		}

		public void AddRange(IStringCollection values)
		{
			AddRange((ICollection)values);
		}
	}
}
