/*
 * Simulates one server with a fixed service time ST, summing busy time and per-request response
 * times, then prints the mean response time and the utilisation.
 */
using System;

namespace Distribution {
	[Serializable()]
	public class H2ODevice{
		double ST = 10;
		double busyTime = 0;
		double totalBusyTime = 0;
		double totalRT = 0;

		public H2ODevice(double ServiceTime ){
			ST = ServiceTime;
		}
		public void PrintStats(double SimTime , int numReqs ){
			System.Console.WriteLine("Simulation:  Average response time (in milliseconds): " + (totalRT / numReqs / 1000));
			System.Console.WriteLine("Simulation:  Percentage utilization: " + (100 * totalBusyTime / SimTime) + "%");
		}
		public void IssueRequest( int ReqID, double currentTime ){
			totalBusyTime = totalBusyTime + ST;
			// busyTime is when the server next frees up, and an earlier arrival queues behind it.
			// With ST=10 and arrivals at 0 and 5, the response times are 10 and 15.
			if(busyTime >= currentTime ){
				busyTime = busyTime + ST;
			}else
				busyTime = currentTime + ST;
			double responseTime = busyTime - currentTime;
			totalRT = totalRT + responseTime;
		}
	}

}
