// Stand-in for the Protection PLUS licence library (its VB declarations module PPP_Definitions),
// which cannot be had here. A licence check stays in force, so every pp_* call reports failure: no
// licence file opens, no copy is licensed, every date has expired, no code is valid and no variable
// has a value. It is a standard module in the program's root namespace, so the VB files call its
// members unqualified as they do.
using Microsoft.VisualBasic.CompilerServices;

namespace obteLix
{
    [StandardModule]
    public static class PPP_Definitions
    {
        // The result of a call that failed: the licence library cannot be used.
        const int Failed = -1;

        public static int compno;
        public static int lfhandle;

        public static int pp_libtest(int value) => Failed;
        public static int pp_compno(int cflags, string filename, string hardDrive) => Failed;
        public static int pp_lfopen(string filename, int lfflags, int lftype, string password, ref int handle)
        {
            handle = 0;
            return Failed;
        }
        public static int pp_lfalias(int handle, string filename, int lfflags, int lftype, string password, int aliasNumber) => Failed;
        public static int pp_lfclose(int handle) => Failed;
        public static int pp_errorstr(int number, ref string buffer)
        {
            buffer = "No licence file is valid.";
            return Failed;
        }
        public static int pp_copycheck(int handle, int action, int compno) => Failed;
        public static int pp_copyadd(int handle, int flags, int compno) => Failed;
        public static int pp_copydelete(int handle, int compno) => Failed;
        public static int pp_getvarchar(int handle, int number, ref string buffer)
        {
            buffer = "";
            return Failed;
        }
        public static int pp_setvarchar(int handle, int number, string value) => Failed;
        public static int pp_getvarnum(int handle, int number, ref int value)
        {
            value = 0;
            return Failed;
        }
        public static int pp_setvarnum(int handle, int number, int value) => Failed;
        public static int pp_getvardate(int handle, int number, ref int first, ref int second, ref int third)
        {
            first = second = third = 0;
            return Failed;
        }
        public static int pp_setvardate(int handle, int number, int month, int day, int year) => Failed;
        // 1: expired.
        public static int pp_expired(int handle) => 1;
        // 0: the date is not valid.
        public static int pp_valdate(int handle) => 0;
        public static int pp_upddate(int handle, int flag) => Failed;
        public static int pp_getdate(ref int month, ref int day, ref int year, ref int dayOfWeek) => Failed;
        public static int pp_adddays(ref int month, ref int day, ref int year, int days) => Failed;
        public static int pp_daysleft(int handle, ref int days)
        {
            days = 0;
            return Failed;
        }
        public static int pp_cenum() => Failed;
        public static int pp_tcode(int code, int sessionCode, int compno, int seed) => Failed;
        public static int pp_ndecrypt(int code, int seed) => Failed;
    }
}
