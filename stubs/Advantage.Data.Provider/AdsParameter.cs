// Stand-in for the Advantage ADO.NET provider's parameters. The program adds them in the order of
// the ? marks, or by the names of the :name marks given without the colon; AdsSql binds them.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;

namespace Advantage.Data.Provider
{
    public class AdsParameter : DbParameter
    {
        private string parameterName = "";
        private string sourceColumn = "";
        private DbType dbType = DbType.String;

        public AdsParameter()
        {
            Direction = ParameterDirection.Input;
            SourceVersion = DataRowVersion.Current;
        }

        public AdsParameter(string parameterName, object value) : this()
        {
            ParameterName = parameterName;
            Value = value;
        }

        public AdsParameter(string parameterName, DbType dbType, int size, string sourceColumn) : this()
        {
            ParameterName = parameterName;
            DbType = dbType;
            Size = size;
            SourceColumn = sourceColumn;
        }

        public AdsParameter(string parameterName, DbType dbType, int size, ParameterDirection direction, bool isNullable,
            byte precision, byte scale, string sourceColumn, DataRowVersion sourceVersion, object value)
            : this(parameterName, dbType, size, sourceColumn)
        {
            Direction = direction;
            IsNullable = isNullable;
            // Precision and Scale are not overridden in this stub, so they fall to DbParameter's
            // own members, which keep nothing and read back 0 whatever this constructor passes.
            Precision = precision;
            Scale = scale;
            SourceVersion = sourceVersion;
            Value = value;
        }

        public override DbType DbType
        {
            get { return dbType; }
            set { dbType = value; }
        }

        public override ParameterDirection Direction { get; set; }

        public override bool IsNullable { get; set; }

        public override string ParameterName
        {
            get { return parameterName; }
            set { parameterName = value ?? ""; }
        }

        public override int Size { get; set; }

        public override string SourceColumn
        {
            get { return sourceColumn; }
            set { sourceColumn = value ?? ""; }
        }

        public override bool SourceColumnNullMapping { get; set; }

        public override DataRowVersion SourceVersion { get; set; }

        public override object Value { get; set; }

        public override void ResetDbType()
        {
            dbType = DbType.String;
        }

        // The parameter's name without the mark that the SQL puts in front of it.
        internal static string BareName(string name)
        {
            return (name ?? "").TrimStart(':', '@', '?');
        }
    }

    public class AdsParameterCollection : DbParameterCollection
    {
        private readonly List<AdsParameter> items = new List<AdsParameter>();

        public override int Count
        {
            get { return items.Count; }
        }

        public override object SyncRoot
        {
            get { return ((ICollection)items).SyncRoot; }
        }

        public new AdsParameter this[int index]
        {
            get { return items[index]; }
            set { items[index] = value; }
        }

        public new AdsParameter this[string parameterName]
        {
            get { return (AdsParameter)GetParameter(parameterName); }
            set { SetParameter(parameterName, value); }
        }

        public AdsParameter Add(AdsParameter parameter)
        {
            items.Add(parameter);
            return parameter;
        }

        public override int Add(object value)
        {
            items.Add((AdsParameter)value);
            return items.Count - 1;
        }

        public override void AddRange(Array values)
        {
            foreach (object value in values)
            {
                Add(value);
            }
        }

        public override void Clear()
        {
            items.Clear();
        }

        public override bool Contains(object value)
        {
            return items.Contains(value as AdsParameter);
        }

        public override bool Contains(string value)
        {
            return IndexOf(value) >= 0;
        }

        public override void CopyTo(Array array, int index)
        {
            ((ICollection)items).CopyTo(array, index);
        }

        public override IEnumerator GetEnumerator()
        {
            return items.GetEnumerator();
        }

        public override int IndexOf(object value)
        {
            return items.IndexOf(value as AdsParameter);
        }

        public override int IndexOf(string parameterName)
        {
            string bare = AdsParameter.BareName(parameterName);
            return items.FindIndex(p => string.Equals(AdsParameter.BareName(p.ParameterName), bare, StringComparison.OrdinalIgnoreCase));
        }

        public override void Insert(int index, object value)
        {
            items.Insert(index, (AdsParameter)value);
        }

        public override void Remove(object value)
        {
            items.Remove(value as AdsParameter);
        }

        public override void RemoveAt(int index)
        {
            items.RemoveAt(index);
        }

        public override void RemoveAt(string parameterName)
        {
            RemoveAt(CheckedIndexOf(parameterName));
        }

        protected override DbParameter GetParameter(int index)
        {
            return items[index];
        }

        protected override DbParameter GetParameter(string parameterName)
        {
            return items[CheckedIndexOf(parameterName)];
        }

        protected override void SetParameter(int index, DbParameter value)
        {
            items[index] = (AdsParameter)value;
        }

        protected override void SetParameter(string parameterName, DbParameter value)
        {
            items[CheckedIndexOf(parameterName)] = (AdsParameter)value;
        }

        private int CheckedIndexOf(string parameterName)
        {
            int index = IndexOf(parameterName);
            if (index < 0)
            {
                throw new IndexOutOfRangeException("The parameter " + parameterName + " is not in the collection.");
            }
            return index;
        }
    }
}
