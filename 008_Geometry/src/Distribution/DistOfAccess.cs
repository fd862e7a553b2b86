/*
 * Draws item numbers from 1 to a chosen count, weighted either in a Zipfian way or uniformly, and
 * can tally the draws and print how closely they match the expected shares. A constructor picks
 * the distribution and the search mode, then calls InitZipfian, which builds a weight for each
 * item and a running total of those weights. GenerateOneItem scales a random double to the total
 * weight and picks the first item whose running total is above it. Counts go into SV only while
 * MakeRecording is on, and PrintAccurracy compares them with GetFrequency.
 */
using System;
using System.Collections;

namespace Distribution
{
        [Serializable]
        /* Zipfian Distribution IMPLEMENTATION BASED ON GRAY ET AL.        
         * Zipfian random variables are generated using the algorithms 
         * presented in Jim Gray et al, Quickly Generating Billion-Record 
         * Synthetic Databases, 1994.  Gray et al credits the algorithms to:
         * Knuth, D. E. Seminumerical Methods, volume 2 of Searching and 
         * Sorting. Addison-Wesley, 1981.    
         * 
         * One can replace Random.Next(100) with DistOfAccess.GenerateOneItem().
         * This will produce a database access pattern following the chosen distribution.
        */
        public class DistOfAccess
        {
            /// <summary>
            /// Read by InitZipfian: only the exact value "Zipfian" gives Zipfian weights, and any
            /// other value gives every item a weight of 10.
            /// </summary>
            private string CurrentDist = "Zipfian";

            /// <summary>
            /// Skew parameter: item i weighs (numberOfItems / i) raised to the power 1 -
            /// ZipfianMean. A value of 0 gives weights proportional to 1/i, and a value of 1 makes
            /// every weight equal.
            /// </summary>
            private double ZipfianMean = 0.27;

            private int numberOfItems = 100;

            /// <summary>
            /// Fixed default seed, so the first constructor gives the same sequence of items on
            /// every run; the second constructor replaces it.
            /// </summary>
            private Random rClip = new Random(2004);

            /// <summary>
            /// Running totals: entry i is the sum of the weights of items 1..i, and entry 0 is 0.
            /// The list rises strictly and its last entry is the total weight.
            /// </summary>
            private ArrayList DistLevels = new ArrayList();

            /// <summary>
            /// Weight of each item by index, with a 0 placeholder at index 0 so that the index
            /// equals the item number.
            /// </summary>
            private ArrayList DistValues = new ArrayList();

            /// <summary>
            /// Hit counts per item number, sized numberOfItems + 1 by InitZipfian. They are written
            /// only while MakeRecording is true.
            /// </summary>
            private int[] SV = null;

            private bool MakeRec = false;

            System.DateTime BeginTime;
            System.DateTime EndTime;
            System.TimeSpan span;
            bool bBinarySearch;
            double nTime = 0;


            /// <summary>
            /// Milliseconds measured by the last EndTimer call; 0 until EndTimer has run.
            /// </summary>
            public double nTimeTaken
            {
                get
                {
                    return nTime;
                }
            }
            public void StartTimer()
            {
                BeginTime = System.DateTime.Now;
            }
            /// <summary>
            /// Measures from the last StartTimer call, whether the caller made it directly or
            /// InitZipfian made it because bBeginTimer was true.
            /// </summary>
            public void EndTimer()
            {
                EndTime = System.DateTime.Now;
                span = EndTime.Subtract(BeginTime);
                nTime = span.TotalMilliseconds;
            }
            /// <summary>
            /// Halves the range [nStart, nEnd] to find the first running total above nNum. It
            /// returns when the entries at mid and mid + 1 bracket nNum, goes left when both are at
            /// or above nNum, and goes right when both are at or below it. Example with levels 0,
            /// 10, 20, 30 and nNum 25: mid is 1, and 10 and 20 are both at or below 25, so it
            /// searches [2, 3]. There 20 and 30 bracket 25, so it returns 3.
            /// </summary>
            private int BinarySearch(int nNum, int nStart, int nEnd)
            {
                int mid = (nEnd - nStart) / 2;
                mid = mid + nStart;
                if (System.Convert.ToDouble(DistLevels[mid]) <= nNum && System.Convert.ToDouble(DistLevels[mid + 1]) > nNum) return mid + 1;
                else if (System.Convert.ToDouble(DistLevels[mid]) >= nNum && System.Convert.ToDouble(DistLevels[mid + 1]) >= nNum)
                    return BinarySearch(nNum, nStart, mid);
                else if (System.Convert.ToDouble(DistLevels[mid]) <= nNum && System.Convert.ToDouble(DistLevels[mid + 1]) <= nNum)
                    return BinarySearch(nNum, mid + 1, nEnd);
                else return nEnd;
            }

            /// <summary>
            /// Scans from index 0 for the first running total above nNum. nNum is at least 0 and
            /// below the last entry, so the match lies in 1..numberOfItems.
            /// </summary>
            private int LinearSearch(int nNum)
            {
                int nResultIndex = 0;
                for (int i = 0; i <= numberOfItems; ++i)
                {
                    if (System.Convert.ToDouble(DistLevels[i]) > nNum)
                    {
                        nResultIndex = i;

                        break;
                    }
                }

                return nResultIndex;
            }

            public bool MakeRecording
            {
                get
                {
                    return MakeRec;
                }
                set
                {
                    MakeRec = value;
                }
            }

            /// <summary>
            /// Recreates SV and appends one weight and one running total per item after a leading
            /// 0. Because entries are appended, index i matches item i only when both lists start
            /// empty, as they do when called from the constructors. Example: 100 items with a mean
            /// of 0.27 give item 1 a weight of 100^0.73, about 28.8, and item 100 a weight of 1.
            /// </summary>
            public void InitZipfian(int numOfItems, double ZipfianMean, bool bBeginTimer)
            {
                numberOfItems = numOfItems;
                this.ZipfianMean = ZipfianMean;

                if (bBeginTimer) StartTimer();

                //generate the zipfian dist from 0 up to 
                SV = new int[numOfItems + 1];

                for (int i = 0; i < (numOfItems + 1); ++i)
                    SV[i] = 0;

                // the first item is item 0, frequency 0 (because non exists)
                DistLevels.Add(0.0);
                DistValues.Add(0.0);

                // set the distribution
                for (int i = 1; i <= numberOfItems; ++i)
                {
                    // Dividing by numberOfItems^-(1 - mean) scales the weights so the last item
                    // weighs exactly 1 and lower item numbers weigh more.
                    if (CurrentDist == "Zipfian")
                        DistValues.Add(Math.Pow(i, -(1.0 - ZipfianMean)) /
                            Math.Pow(numberOfItems, -(1.0 - ZipfianMean)));
                    else
                        DistValues.Add(10.0);

                    DistLevels.Add((double)DistLevels[i - 1] + (double)DistValues[i]);
                }
            }

            /// <summary>
            /// Compares the name exactly against five spellings of uniform. Any other string,
            /// including "U", selects Zipfian, and the seed stays 2004.
            /// </summary>
            public DistOfAccess(int numOfItems, string distname, double ZipfianMean, bool bBinary, bool bBeginTimer)
            {
                if (distname.Equals("Uniform") || distname.Equals("Unif") ||
                    distname.Equals("uniform") || distname.Equals("UNIFORM") ||
                    distname.Equals("UNIF"))
                    CurrentDist = "Uniform";
                else
                    CurrentDist = "Zipfian";
                bBinarySearch = bBinary;
                // Runs after CurrentDist is set because InitZipfian reads that field to choose the
                // weights.
                InitZipfian(numOfItems, ZipfianMean, bBeginTimer);

            }

            /// <summary>
            /// Works like the other constructor, but also accepts "U" and "u" as uniform, writes
            /// the name to the console and reseeds the generator with randomSeed.
            /// </summary>
            public DistOfAccess(int numOfItems, string distname, double ZipfianMean, int randomSeed, bool bBinary, bool bBeginTimer)
            {
                Console.WriteLine("distname = " + distname);
                if (distname.Equals("U") || distname.Equals("u") ||
                    distname.Equals("Uniform") || distname.Equals("Unif") ||
                    distname.Equals("uniform") || distname.Equals("UNIFORM") ||
                    distname.Equals("UNIF"))
                    CurrentDist = "Uniform";
                else
                    CurrentDist = "Zipfian";

                bBinarySearch = bBinary;
                rClip = new Random(randomSeed);

                InitZipfian(numOfItems, ZipfianMean, bBeginTimer);

            }

            /// <summary>
            /// Returns an item number in 1..numberOfItems. Item i is drawn with probability
            /// DistValues[i] divided by the total weight.
            /// </summary>
            public int GenerateOneItem()
            {
                int nResultIndex = 0;
                // The draw is uniform on [0, total). Example: Uniform with 3 items has
                // levels 0, 10, 20, 30, and a draw of 15 picks item 2.
                double dRandomNumber = rClip.NextDouble() * System.Convert.ToDouble(DistLevels[numberOfItems]);
                // The searches compare against this truncated integer, so they can stop one item
                // short when a running total lies between it and the exact draw.
                int nRandomNumber = (int)dRandomNumber;
               
                if (!bBinarySearch)
                    nResultIndex = LinearSearch(nRandomNumber);
                else
                    nResultIndex = BinarySearch(nRandomNumber, 0, numberOfItems);

                // Steps past every running total that is at or below the exact draw. Example: with
                // levels[1] = 28.8 and a draw of 28.9, the searches see 28 and return 1, and this
                // loop moves on to item 2.
                while (nResultIndex < numberOfItems && System.Convert.ToDouble(DistLevels[nResultIndex]) <= dRandomNumber)
                    ++nResultIndex;

                if (MakeRecording)
                {
                    if (nResultIndex >= 0 && nResultIndex <=SV.Length)
                        SV[nResultIndex]++;
                    else
                        Console.WriteLine("Error in DistOfAccess.cs, indexing item " + nResultIndex + " which is out of range.");
                }
                
                return nResultIndex;
            }

            /// <summary>
            /// Expected share of an item: its weight divided by the total weight, or -1 for an
            /// index outside 1..numberOfItems. Under Uniform every share is 1/numberOfItems.
            /// </summary>
            public double GetFrequency(int index)
            {
                if (index < 1 | index > numberOfItems) return -1.0;
                else return (double)DistValues[index] / (double)DistLevels[numberOfItems];
            }

            /// <summary>
            /// Prints one row per item: the observed share, the expected share, and the gap as a
            /// percent of the expected share. For example, expected 0.25 and observed 0.24 print 4.
            /// It needs MakeRecording on and at least one recorded draw; otherwise it prints a
            /// message instead.
            /// </summary>
            public void PrintAccurracy()
            {
                if (MakeRecording)
                {
                    System.Console.WriteLine("Item \t Obs Freq \t Exp Freq \t Freq Err");

                    int total = 0;

                    for (int i = 0; i < (numberOfItems + 1); ++i)
                        total += SV[i];

                    if (total > 0)
                    {
                        double frequency = 0.0;

                        for (int i = 1; i < (numberOfItems + 1); ++i)
                        {
                            frequency = (float)SV[i] / (float)total;
                            System.Console.WriteLine(i + " \t " + frequency + " \t " + GetFrequency(i) + " \t " +
                                100.0 * (GetFrequency(i) - frequency) / GetFrequency(i));
                        }
                    }
                    else
                        System.Console.WriteLine("Error, total samples is " + total);


                }
                else
                {
                    System.Console.WriteLine("Error, MakeRecording was not enabled.");
                    System.Console.WriteLine("Enable MakeRecording must be enabled to gather statistics.");
                    System.Console.WriteLine("Usage:  DistOfAccess.MakeRecording = true");
                }
            }
        }
    
}
