using System;

namespace Distribution {
					/// <summary>
					/// Single-server FIFO queue with a fixed service time ST for every request.
					/// </summary>
					[System.Serializable] public class H2ODevice {
									private double ST = 10.0f;
									private double busyTime = 0.0f;
									private double totalBusyTime = 0.0f;
									private double totalRT = 0.0f;

/// 打印信息
/// <param name="SimTime"></param>
/// <param name="numReqs"></param>					
									public void PrintStats(double SimTime, int numReqs) {
													// A numReqs of zero gives NaN or infinity rather
													// than an error.
													Console.WriteLine("Simulation:  Average response time (in milliseconds): " + totalRT / numReqs / 1000.0);
													Console.WriteLine("Simulation:  Percentage utilization: " + 100 * totalBusyTime / SimTime + "%");
									}
/// <summary>
/// 构造方法
/// </summary>
/// <param name="ServiceTime"></param>				
									public H2ODevice(double ServiceTime) {
													ST = ServiceTime;
									}
									/// <summary>
									/// busyTime is when all queued work ends. The response time is
									/// the wait plus ST.
									/// </summary>
									public void IssueRequest(int ReqID, double currentTime) {
													totalBusyTime += ST;

													if (busyTime >= currentTime)  //if th queue not empty
																					busyTime += ST;

													else          //All previous work is done by the time the current request arrives
                    busyTime = currentTime + ST;

													double responseTime = busyTime - currentTime;
													totalRT += responseTime;
									}
					}
}
