namespace C1.C1Flash {
	using System;
	using C1.Util.Localization;
	using C1.C1Flash.Base;

	/// <summary>
	/// Base for anything placed on a movie's timeline; it holds the character id, the depth and
	/// whether the definition was already written.
	/// </summary>
	public abstract class FObject {

		private ushort _id;
		protected ushort _depth;
		protected bool _defineWritten;

		/// <summary>
		/// Skip Embedding Flag
		/// </summary>
		protected bool _embedded;

		/// <summary>
		/// Record id of the movie for which the definition state was last checked.
		/// </summary>
		private int _persistID;

		protected FObject() {
		} 

		/// <summary>
		/// This ID is the ID that DefineXXX tag need and not the
		/// placing order.
		/// Every object wish to write ID must call the constructor
		/// of this object. For example: DefineShape and DefineText
		/// must call the constructor of this one,but DoInitAction
		/// should not.
		/// </summary>
		public ushort ID {
			get {
				return _id;
			}
		}

		/// <summary>
		/// Sets id for this object.
		/// </summary>
		/// <param name="id"></param>
		protected void SetID(ushort id) {
			_id = id;
		}
		/// <summary>
		/// Subclasses that write a definition record return true; the base writes none.
		/// </summary>
		internal virtual bool NeedsDefinition() {
			return false;
		}
		/// <summary>
		/// Returns the matrix a defined character is placed with; null means no base matrix.
		/// </summary>
		internal virtual Matrix GetBaseCharacter() {
			return null;
		}

		/// <summary>
		/// Embedding Flag
		/// </summary>
		internal bool IsEmbedded {
			get {
				return _embedded;
			}
			set {
				_embedded = value;
			}
		}

		/// <summary>
		/// Depth is the z order position of the object on the screen.
		/// </summary>
		public int Depth {
			get {
				return _depth;
			}
			set {
				// Negative depths are rejected, but values above 65535 are not checked and wrap
				// when cast to ushort, e.g. 65536 becomes 0.
				if(value < 0)
					throw new ArgumentOutOfRangeException(Localizer.GetString("Depth can only be value greater than or equal to zero."));
				_depth = (ushort)value;
			}
		}

		/// <summary>
		/// A definition counts as written only for the movie record last seen; a different record
		/// id resets tracking so the definition is written again.
		/// </summary>
		internal virtual bool IsDefinedInMovie(C1FlashMovie aMovie) {
			// With no movie, only the flag is consulted.
			if(aMovie == null) {
				return _defineWritten;
			}
			if(_defineWritten && aMovie.CurSvrmRecordID == _persistID) {
				return true;
			}
			// Side effect: remembers this record id, so the next call with the same record returns
			// true once _defineWritten is set.
			_persistID = aMovie.CurSvrmRecordID;
			return false;
		}

		/// <summary>
		/// Writes the definition records of this object.
		/// </summary>
		/// <param name="aWriter"></param>
		/// <param name="aMovie"></param>
		internal virtual void WriteDefinition(ShapeWriter aWriter,C1FlashMovie aMovie) {
		}

		/// <summary>
		/// Write the place object type of records.
		/// </summary>
		/// <param name="writer"></param>
		internal void PlaceOnTimeline(ShapeWriter writer,C1FlashMovie movie) {
			Matrix placeMatrix = null;
			Matrix thisMatrix= null;
			// An identity context matrix is treated as none, so no transform is written.
			if(!writer.Context.Matrix.Identity) {
				thisMatrix = writer.Context.Matrix;
			}
			if(this.NeedsDefinition()) {
				placeMatrix = GetBaseCharacter();
				// The context transform is merged into the character's base matrix only when both
				// exist and the transform is not identity.
				if(placeMatrix != null && thisMatrix != null && 
					!thisMatrix.Identity)
					placeMatrix.SetMatrixWithRebuild(thisMatrix);
			} else {
				placeMatrix = thisMatrix;
			}

			// The flags ask for a new placement with a character id and matrix, at this object's
			// depth.
			PlaceObject2 po2 = 
				new PlaceObject2(false,false,true,false,
				(ushort)this.Depth,this.ID,placeMatrix,null,0,
				null,0);
			writer.WriteFlashRecord(po2);
			// Keyed by ID, so placing two objects with the same id, or placing one twice, throws
			// from Add if _placeObjects is a Hashtable or dictionary.
			movie._placeObjects.Add(this.ID,this);
		}

		/// <summary>
		/// Writes remove object record out.
		/// </summary>
		/// <param name="writer"></param>
		internal virtual void RemoveFromTimeline(ShapeWriter writer,C1FlashMovie movie) {
			// Removal is by id and depth; both must match what PlaceOnTimeline used.
			RemoveObject2 ro2 = new RemoveObject2(this.ID,(ushort)this.Depth);
			writer.WriteFlashRecord(ro2);
			movie._placeObjects.Remove(this.ID);
		}
	}
}
