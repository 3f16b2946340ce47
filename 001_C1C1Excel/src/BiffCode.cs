namespace C1.C1Excel
{
	/// <summary>
	/// Record identifiers of the BIFF8 records that the workbook reads and writes.
	/// </summary>
	internal enum BiffCode
	{
		EOF			= 0x000A,
		EXTERNSHEET	= 0x0017,
		NAME		= 0x0018,
		FONT		= 0x0031,
		CONTINUE	= 0x003C,
		WINDOW1		= 0x003D,
		WRITEACCESS	= 0x005C,
		COLINFO		= 0x007D,
		BOUNDSHEET	= 0x0085,
		MULRK		= 0x00BD,
		MULBLANK	= 0x00BE,
		XF			= 0x00E0,
		SST			= 0x00FC,
		LABELSST	= 0x00FD,
		SUPBOOK		= 0x01AE,
		DIMENSIONS	= 0x0200,
		BLANK		= 0x0201,
		NUMBER		= 0x0203,
		ROW			= 0x0208,
		WINDOW2		= 0x023E,
		RK			= 0x027E,
		STYLE		= 0x0293,
		FORMAT		= 0x041E,
		BOF			= 0x0809,
	}
	/// <summary>
	/// Kind of substream that a BOF record opens.
	/// </summary>
	internal enum StreamType
	{
		GLOBALS		= 0x0005,
		WORKSHEET	= 0x0010,
	}
}
