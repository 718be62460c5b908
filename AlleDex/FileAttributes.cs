/*
 * Groups the five integer dictionary codes that UMFData copies when an account is created.
 */
namespace AlleDex
{
	struct  FileAttributes
	{
		public int AnnulizationPeriod;
		public int CompositeCode;
		public int IndexCode;
		public int Phase2Code;
		public int SignCode;
	}
}
