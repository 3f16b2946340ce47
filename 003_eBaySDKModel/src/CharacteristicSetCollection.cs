using System;
using System.Runtime.InteropServices;
using System.Collections;
using System.Collections.Generic;

namespace eBay.SDK.Model
{
    /// <summary>
    /// A strongly-typed collection of CharacteristicSet objects.
    /// </summary>
	[Serializable()]
	[ClassInterface(ClassInterfaceType.None)]
    public sealed class CharacteristicSetCollection : CollectionBase, ICharacteristicSetCollection
    {
		#region Constructors
        /// <summary>
        /// Initializes a new instance of the <see cref="CharacteristicSetCollection"/> class.
        /// </summary>
        public CharacteristicSetCollection()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="CharacteristicSetCollection"/> class.
        /// </summary>
        /// <param name="value">An array of <see cref="ICharacteristicSet"/> objects with which to initialize the collection</param>
        public CharacteristicSetCollection(ICharacteristicSet[] value)
        {
            // A null array throws ArgumentNullException, so callers wanting an empty collection
            // should use the parameterless constructor.
            this.AddRange(value);
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="CharacteristicSetCollection"/> class.
        /// </summary>
        /// <param name="value">The <see cref="CharacteristicSetCollection"/> with which to initialize the collection</param>
        public CharacteristicSetCollection(ICharacteristicSetCollection value)
        {
            // Construction fails if value is null or is not also an ICollection, since it goes
            // through the same AddRange overload.
            this.AddRange(value);
        }
		#endregion
    
        #region Operations (type-specific)

        /// <summary>
        /// Gets or sets the <see cref="ICharacteristicSet"/> at the given index in this collection.
        /// </summary>
        public ICharacteristicSet this[int index]
        {
            // An index outside 0 to Count - 1 throws ArgumentOutOfRangeException. A stored null
            // comes back as null, because the cast does not reject it.
            get { return (ICharacteristicSet) (this.InnerList[index]); }           
            // Writing through InnerList skips the CollectionBase OnSet and OnValidate hooks, so
            // null and duplicate entries are stored as given.
            set { this.InnerList[index] = value; }
        }

        /// <summary>
        /// Adds a <see cref="ICharacteristicSet"/> with the specified value to the 
        /// <see cref="CharacteristicSetCollection"/> .
        /// </summary>
        /// <param name="value">The <see cref="ICharacteristicSet"/> to add.</param>
        /// <returns>The index at which the new element was inserted.</returns>
        /// <seealso cref="CharacteristicSetCollection.AddRange"/>
        public int Add(ICharacteristicSet value)
        {
            // Going through InnerList skips the CollectionBase insert hooks, so null and
            // duplicates are accepted. The returned index is the count before the add; adding to a
            // collection of 3 items returns 3.
            return this.InnerList.Add(value);
        }

        /// <summary>
        /// Copies the elements of an array to the end of the <see cref="CharacteristicSetCollection"/>.       
        /// </summary>
        /// <param name="items">
        /// An array of type <see cref="ICharacteristicSet"/> containing the objects to add to the collection.
        /// </param>
        /// <seealso cref="CharacteristicSetCollection.Add"/>
        public void AddRange(ICharacteristicSet[] items)
        {
            // A null array throws ArgumentNullException and nothing is added; an empty array
            // leaves the collection unchanged.
            this.InnerList.AddRange(items);
        }
        
        /// <summary>
        /// Adds the contents of another <see cref="CharacteristicSetCollection"/> to the end of the collection.
        /// </summary>
        /// 
        /// <param name="items">
        /// A <see cref="CharacteristicSetCollection"/> containing the objects to add to the collection.
        /// </param>
        /// <seealso cref="CharacteristicSetCollection.Add"/>
        public void AddRange(ICharacteristicSetCollection items)
        {
			// The cast relies on the passed collection also being an ICollection; if it is not,
			// the cast throws InvalidCastException. A null argument passes the cast and then makes
			// AddRange throw ArgumentNullException. Elements are appended in the source's
			// enumeration order.
			this.InnerList.AddRange((ICollection)items);
        }
        
        /// <summary>
        /// Gets a value indicating whether the <see cref="CharacteristicSetCollection"/> contains the specified <see cref="ICharacteristicSet"/>.
        /// </summary>
        /// <param name="value">The <see cref="ICharacteristicSet"/> to locate.</param>
        /// <returns>
        /// <see langword="true"/> if the <see cref="CharacteristicSetCollection"/> contains the specified 
        /// <see cref="ICharacteristicSet"/>; otherwise, <see langword="false"/>.
        /// </returns>
        /// <seealso cref="CharacteristicSetCollection.IndexOf"/>
        public bool Contains(ICharacteristicSet value)
        {
            // Matching uses Equals, so this finds reference-equal items unless the element type
            // overrides Equals.
            return this.InnerList.Contains(value);
        }

        /// <summary>
        /// Copies the <see cref="CharacteristicSetCollection"/> values to a one-dimensional <see cref="Array"/> instance at the 
        /// specified index.
        /// </summary>
        /// <param name="array">The one-dimensional <see cref="Array"/> that is the destination of the values copied from <see cref="CharacteristicSetCollection"/>.</param>
        /// <param name="index">The index in <paramref name="array"/> where copying begins.</param>
        /// <exception cref="ArgumentException">
        /// 	<para><paramref name="array"/> is multidimensional.</para>
        /// 	<para>-or-</para>
        /// 	<para>The number of elements in the <see cref="CharacteristicSetCollection"/> is greater than the available space between <paramref name="index"/> and the end of <paramref name="array"/>.</para>
        /// </exception>
        /// <exception cref="ArgumentNullException"><paramref name="array"/> is <see langword="null"/>. </exception>
        /// <exception cref="ArgumentOutOfRangeException"><paramref name="index"/> is less than <paramref name="array"/>'s lowbound. </exception>
        /// <seealso cref="Array"/>
        public void CopyTo(ICharacteristicSet[] array, int index)
        {
            // The destination must have room for Count elements from index onward; with 4 items
            // and index 2, the array needs at least 6 slots.
            this.InnerList.CopyTo(array, index);
        }

        /// <summary>
        /// Returns the index of a <see cref="ICharacteristicSet"/> object in the collection.
        /// </summary>
        /// <param name="value">The <see cref="ICharacteristicSet"/> to locate.</param>
        /// <returns>The zero-based index of the specified <see cref="ICharacteristicSet"/> object. -1 is returned if element is not found.</returns>
        /// <remarks>The Contains() method can be used to test if the element is in the collection before using IndexOf().</remarks>
        /// <seealso cref="CharacteristicSetCollection.Contains"/>
        public int IndexOf(ICharacteristicSet value)
        {
            // Only the first match is reported when duplicates are present.
            return this.InnerList.IndexOf(value);
        }

        /// <summary>
        /// Inserts a <see cref="ICharacteristicSet"/> object into the collection at the specified index.
        /// </summary>
        /// <param name="index">The zero-based index at which to insert value.</param>
        /// <param name="value">The <see cref="ICharacteristicSet"/> to insert.</param>
        /// <seealso cref="CharacteristicSetCollection.Add"/>
        public void Insert(int index, ICharacteristicSet value)
        {
            // An index equal to Count appends to the end; anything above Count or below zero
            // throws ArgumentOutOfRangeException.
            this.InnerList.Insert(index, value);
        }

        /// <summary>
        /// Gets the number of items in the collection.
        /// </summary>
        public int ItemCount()
        {
            // This is a method form of Count for COM callers, which see the members of
            // ICharacteristicSetCollection.
            return this.Count;
        }

        /// <summary>
        /// Gets the element of the collection at the specified index.
        /// </summary>
        public ICharacteristicSet ItemAt(int index)
        {
            // This has the same range rules as the indexer getter and bypasses no extra checks.
            return (ICharacteristicSet)this.InnerList[index];
        }

        /// <summary>
        /// Removes the first occurrence of a specific <see cref="ICharacteristicSet"/> object from the collection.
        /// </summary>
        /// <param name="value">The <see cref="ICharacteristicSet"/> to remove from the collection.</param>
        public void Remove(ICharacteristicSet value)
        {
            // Only the first equal item is removed. A value that is not present is ignored without
            // an exception.
            this.InnerList.Remove(value);
        }

        #endregion
    }
}
