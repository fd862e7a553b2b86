/*
 * Computes a mean response time from an arrival rate and a service time with the M/D/1 queue
 * formula R = S + λS²/(2(1 − λS)). The model holds its own rate, service time and time unit. The
 * constructor or the accessors set them, and only the parameterless GetResponseTime reads them.
 * The two other overloads ignore that state and work on their arguments alone.
 */
namespace Distribution {
					/// <summary>
					/// 分析模型中的主要方法
					/// </summary>
					public class AnalyticModel {
									/// <summary>
									/// These defaults stay in place when the parameterless
									/// constructor is used. With rate 1.444443, service time 0.6
									/// and unit 1, λS ≈ 0.8667, and GetResponseTime() gives 0.52 /
									/// 0.2667 + 0.6 ≈ 2.55.
									/// </summary>
									private double m_nArrRate = 1.444443;
									private double m_nServiceTime = 0.6;
									private double m_nTimeUnit = 1.0f;

									#region Accessor
									/// <summary>
									/// 达到率
									/// </summary>
									public double ArrRate {
													get {
																	return m_nArrRate;
													}
													set {
																	m_nArrRate = value;
													}
									}
									/// <summary>
									/// 服务时间
									/// </summary>
									public double ServiceTime {
													get {
																	return m_nServiceTime;
													}
													set {
																	m_nServiceTime = value;
													}
									}

									/// <summary>
									/// 时间单元
									/// </summary>
									public double TimeUnit {
													get {
																	return m_nTimeUnit;
													}
													set {
																	m_nTimeUnit = value;
													}
									}

									#endregion

									#region Methods
									/// <summary>
									/// 构造函数
									/// </summary>
									/// <param name="nArrRate">达到率</param>
									/// <param name="nServiceTime">服务时间</param>
									/// <param name="nTimeUnit">时间单元</param>
									public AnalyticModel(double nArrRate, double nServiceTime, double nTimeUnit) {
													m_nArrRate = nArrRate;
													m_nServiceTime = nServiceTime;
													m_nTimeUnit = nTimeUnit;
									}
									/// <summary>
									/// 根据参数计算响应时间
									/// </summary>
									/// <param name="nArrRate">达到率</param>
									/// <param name="nServiceTime">服务时间</param>
									/// <param name="nTimeUnit">时间单元</param>          
									public double GetResponseTime(double nArrRate, double nServiceTime, double nTimeUnit) {
													// The rate is divided by the unit and the service
													// time multiplied by it, so their product λS, the
													// utilisation, does not change. The result still
													// scales with the unit: unit 2 doubles S and so
													// doubles R.
													double ArrRate = nArrRate / nTimeUnit;
													double ServiceTime = nServiceTime * nTimeUnit;

													// The denominator 2(1 − λS) is positive only while
													// λS is below 1. At exactly 1 the double division
													// gives infinity, and above 1 the value turns
													// negative.
													double ResponseTime = ArrRate * ServiceTime * ServiceTime / (2 * (1 - ArrRate * ServiceTime)) + ServiceTime;

													return ResponseTime;
									}
									/// <summary>
									/// 根据参数计算响应时间
									/// </summary>
									/// <param name="nArrRate">达到率</param>
									/// <param name="nServiceTime">服务时间</param>          
									public double GetResponseTime(double nArrRate, double nServiceTime) {
													// Same formula with no unit conversion, so both
													// arguments must already be in matching units.
													double ArrRate = nArrRate;
													double ServiceTime = nServiceTime;

													double ResponseTime = ArrRate * ServiceTime * ServiceTime / (2 * (1 - ArrRate * ServiceTime)) + ServiceTime;

													return ResponseTime;
									}
									public double GetResponseTime() {
													// Same conversion and formula as the three-argument
													// overload, fed from the fields instead of
													// arguments.
													double ArrRate = m_nArrRate / m_nTimeUnit;
													double ServiceTime = m_nServiceTime * m_nTimeUnit;

													double ResponseTime = ArrRate * ServiceTime * ServiceTime / (2 * (1 - ArrRate * ServiceTime)) + ServiceTime;

													return ResponseTime;
									}
									#endregion

									#region Constructor
									/// <summary>
									/// Leaves the field initialisers untouched, so the model starts
									/// with the default rate, service time and unit.
									/// </summary>
									public AnalyticModel() {
									}
									#endregion

					}				//AnalyticModel
}				// namespace Distribution
