namespace SHARP.Advance.Win.Common
{
	/// <summary>Ends a screen's unit of work.</summary>
	public class JobSchedule
	{
		/// <summary>Commits the transaction that the screen began on dac and wrote through.</summary>
		public void Schedule(string screenId, AdvanceDataAcccessUtil dac)
		{
			new Logging(typeof(JobSchedule)).Info(screenId + " : commit");
			dac.Commit();
		}
	}
}
