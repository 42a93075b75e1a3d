/*
 * Builds, from one serie id, the set of accessory groups a product series may carry, keyed by
 * group Guid. The if-blocks run one after another and do not exclude each other, so one series can
 * collect several groups. Each group holds AccessoryDefinition entries whose delegates run later
 * against a parent product: Conditon decides whether an entry is offered, SynchronizeOrdercode and
 * AdaptOrdercode set options on the child order code, SynchronizeProduct copies strategy ids or
 * technical properties onto the child, and GetQuantityFactor yields a count. Building the lists is
 * the only work done at call time; every rule is deferred into closures over serieId and the local
 * id lists.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Collections.Concurrent;

using CYSADEX.Core;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Model.Enumeration;
using CYSADEX.Core.Model.OC;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Data.Product;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.Model;
using CYSADEX.Business.Units;
using CYSADEX.Business.Product.Data;
using CYSADEX.Data;
using CYSADEX.Data.Product.Enumeration;
using CYSADEX.Business.Product.Calculations;
using CYSADEX.Business.Product.Enumeration;
using CYSADEX.Common;
using CYSADEX.Business.Product.Accessories;
using CYSADEX.Business.Product.Components;
using NCalc;
using CYSADEX.Core.CrossPlatform;
using CYSADEX.Core.CrossPlatform.Transporters;
using CYSADEX.Core.CYSADEXGlobalization;

namespace CYSADEX.Business.Product
{
    public static partial class ProductFactory
    {
        #region [Public]
        /// <summary>
        /// A new dictionary is built on every call, and a serieId that matches no block yields an
        /// empty one. Groups go into a list first and are converted at the end, so the list order
        /// follows the order of the blocks. The delegates capture serieId and the local lists. The
        /// definitions therefore stay bound to the series they were built for: some conditions test
        /// that captured value, others read parentProduct.Ordercode.SerieId, and the two can differ
        /// if a definition is evaluated against another parent.
        /// </summary>
        public static Dictionary<Guid, AccessoryGroupDefinition> GetAccessoryDefinitions(int serieId, IProduct parentBusiness = null)
        {
            // Several blocks can add to the same list. Series 1602 gets both Airdiffuser and the
            // first JALLEDOR group. Series 1499 gets Control panels, Additional devices,
            // Transducer and the TX/TS Silencer group. Series 1253 gets the APR control panel, the
            // APR transducer and the circular Silencer group.
            List<AccessoryGroupDefinition> definitions = new List<AccessoryGroupDefinition>();

            // Series 950 gets one group whose three plate entries differ only in
            // GetQuantityFactor: the first sets none, the others return 2 and 3. They share the
            // same condition and ordercode rule, so all three are offered together or not at all.
            if (serieId == 950)
            {
                // Each plate entry hands CheckParentOptionKeySelected the parent's 01/02 reference
                // and key Z, and passes the parent's 02/01 with the child's 02/01 to
                // SynchronizeChildOption. The Without entry sets no delegates, and the constructor
                // receives 0 and String.Empty for its number and text arguments.
                definitions.Add(new AccessoryGroupDefinition(Guid.Parse("afe1195f-d19e-4c19-baba-3d2e57ff9e60"), "Blanking plates", true)
                {
                    Accessories = new List<AccessoryDefinition>()
                    {
                        new AccessoryDefinition(Guid.Parse("1fb80db6-379c-45d9-bf43-59c5d65e3be6"), "Without", serieId, 0, String.Empty),
                        new AccessoryDefinition(Guid.Parse("dc63243f-b8fd-46be-9382-2f7f8084d2a6"), "1 Blanking plate", serieId, 1271, "DLQL-AB")
                        {
                            Conditon = (parentProduct) => CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("01", "02"), "Z"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { SynchronizeChildOption(parentProduct.Ordercode, new OrderCodeOptionReference("02", "01"), childOc, new OrderCodeOptionReference("02", "01")); },
                        },
                        new AccessoryDefinition(Guid.Parse("d51849e8-17d4-4779-81c9-55ba241fa358"), "2 Blanking plates", serieId, 1271, "DLQL-AB")
                        {
                            Conditon = (parentProduct) => CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("01", "02"), "Z"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { SynchronizeChildOption(parentProduct.Ordercode, new OrderCodeOptionReference("02", "01"), childOc, new OrderCodeOptionReference("02", "01")); },
                            GetQuantityFactor = (parentProduct) => 2
                        },
                        new AccessoryDefinition(Guid.Parse("47d9b552-a37b-4b0f-a8a5-99f56806e1f2"), "3 Blanking plates", serieId, 1271, "DLQL-AB")
                        {
                            Conditon = (parentProduct) => CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("01", "02"), "Z"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { SynchronizeChildOption(parentProduct.Ordercode, new OrderCodeOptionReference("02", "01"), childOc, new OrderCodeOptionReference("02", "01")); },
                            GetQuantityFactor = (parentProduct) => 3
                        }
}
                });
            }
            // The series 1602 Airdiffuser group has four child entries keyed to the parent's
            // StrategyId. FD and TDF share one child-strategy table, and DLQ and ADLQ share a
            // second. All four recognise the same four parent strategy Guids.
            if (serieId == 1602)
            {
                // The group Guid here differs from those of the JALLEDOR group that series 1602
                // also receives below. Both groups therefore fit in the returned dictionary
                // without a key clash at the final Add.
                definitions.Add(new AccessoryGroupDefinition(Guid.Parse("7662b274-9f63-4e3a-989f-5246e4816f62"), "Airdiffuser", true)
                {
                    Accessories = new List<AccessoryDefinition>()
                    {
                        new AccessoryDefinition(Guid.Parse("470bd0a7-6a16-4265-906e-eb5668982107"), "Without", serieId, 0, String.Empty),
                        new AccessoryDefinition(Guid.Parse("378eaf85-ab8b-416d-b93d-ddc275e1e245"), "FD", serieId, 937, "FD")
                        {
                            SynchronizeOrdercode = (parentProduct, childOc) =>
                            {
                                // The fixed child options are set before the strategy branch. If
                                // that branch throws for an unknown strategy, the child's 01/01
                                // has already been changed to Q and stays so.
                                childOc.GetOptionByReference("01", "01").SetCurrent("Q");

                                // The parent's strategy picks the child's 01/02 key. Three of the
                                // four recognised Guids map to Z and the third one tested maps to
                                // A. Any other StrategyId reaches the final else and throws, so a
                                // new parent strategy must be added both here and in
                                // SynchronizeProduct.
                                if (parentProduct.StrategyId == Guid.Parse("e6d021f6-adc7-4ddb-9b37-d13b09e423b7"))
                                {
                                    // Example: a parent whose StrategyId is the first Guid in the
                                    // chain gets Z in child 01/02. The remaining steps then set
                                    // 01/03 to 0 and pair the parent's 03/01 with the child's
                                    // 02/01.
                                    childOc.GetOptionByReference("01", "02").SetCurrent("Z");
                                }
                                else if (parentProduct.StrategyId == Guid.Parse("cbfc0be4-c91e-44b6-92f3-906b6631aa3a"))
                                {
                                    childOc.GetOptionByReference("01", "02").SetCurrent("Z");
                                }
                                else if (parentProduct.StrategyId == Guid.Parse("e68142e6-0c58-409b-b78c-e6f0c0cd4a40"))
                                {
                                    childOc.GetOptionByReference("01", "02").SetCurrent("A");
                                }
                                else if (parentProduct.StrategyId == Guid.Parse("35d84816-dac6-4d3a-8f7c-9d1dd20ad8c3"))
                                {
                                    childOc.GetOptionByReference("01", "02").SetCurrent("Z");
                                }
                                else
                                {
                                    // InvalidOperationException stops the whole synchronizer.
                                    // Child 01/02, 01/03 and the 02/01 pairing are then left unset
                                    // for this call, while 01/01 already holds Q.
                                    throw new InvalidOperationException();
                                }

                                // 01/03 is written after the strategy branch, so only parents with
                                // a recognised strategy reach this step.
                                childOc.GetOptionByReference("01", "03").SetCurrent("0");

                                // The references differ on purpose: the parent's part 03 option 01
                                // is paired with the child's part 02 option 01. The DLQ and ADLQ
                                // entries below use the same pairing.
                                SynchronizeChildOption(parentProduct.Ordercode, new OrderCodeOptionReference("03", "01"), childOc, new OrderCodeOptionReference("02", "01"));
                            },
                            SynchronizeProduct = (parentProduct, childProduct) =>
                            {
                                // This maps each recognised parent strategy to one child strategy
                                // Guid. The four parent Guids match those in the ordercode
                                // delegate above, so both delegates accept and reject the same
                                // parents.
                                if (parentProduct.StrategyId == Guid.Parse("e6d021f6-adc7-4ddb-9b37-d13b09e423b7"))
                                {
                                    childProduct.StrategyId = Guid.Parse("bf732dde-900e-47b0-81a7-a7a42f7ed16f");
                                }
                                else if (parentProduct.StrategyId == Guid.Parse("cbfc0be4-c91e-44b6-92f3-906b6631aa3a"))
                                {
                                    childProduct.StrategyId = Guid.Parse("56cfa249-dfe7-47b4-9e99-4a7620dfa579");
                                }
                                else if (parentProduct.StrategyId == Guid.Parse("e68142e6-0c58-409b-b78c-e6f0c0cd4a40"))
                                {
                                    childProduct.StrategyId = Guid.Parse("b2aa241a-7960-46c0-9672-604129eeb0e2");
                                }
                                else if (parentProduct.StrategyId == Guid.Parse("35d84816-dac6-4d3a-8f7c-9d1dd20ad8c3"))
                                {
                                    childProduct.StrategyId = Guid.Parse("4715a1ab-d721-4fb3-8b58-cd70b5782ae1");
                                }
                                else
                                {
                                    // The throw happens before SynchronizeInputs, so an unknown
                                    // parent strategy leaves both the child's StrategyId and its
                                    // inputs as they were.
                                    throw new InvalidOperationException();
                                }

                                // This runs after StrategyId is assigned, so SynchronizeInputs
                                // works on a child that already carries its new strategy.
                                SynchronizeInputs(parentProduct, childProduct);
                            }
                        },
     
                        new AccessoryDefinition(Guid.Parse("7ae7c044-b4b4-48c7-996c-cc076fc44b04"), "TDF", serieId, 941, "TDF")
                        {
                            SynchronizeOrdercode = (parentProduct, childOc) =>
                            {
                                // TDF repeats FD's steps exactly: 01/01 = Q, 01/02 chosen by
                                // strategy, 01/03 = 0, then the 03/01-to-02/01 pairing. A change
                                // made to one copy has to be repeated in the other to keep FD and
                                // TDF children alike.
                                childOc.GetOptionByReference("01", "01").SetCurrent("Q");
                                
                                // The strategy table is the same as FD's. Example: a parent on the
                                // third recognised strategy gets A in child 01/02, and the other
                                // three recognised strategies give Z.
                                if (parentProduct.StrategyId == Guid.Parse("e6d021f6-adc7-4ddb-9b37-d13b09e423b7"))
                                {
                                    childOc.GetOptionByReference("01", "02").SetCurrent("Z");
                                }
                                else if (parentProduct.StrategyId == Guid.Parse("cbfc0be4-c91e-44b6-92f3-906b6631aa3a"))
                                {
                                    childOc.GetOptionByReference("01", "02").SetCurrent("Z");
                                }
                                else if (parentProduct.StrategyId == Guid.Parse("e68142e6-0c58-409b-b78c-e6f0c0cd4a40"))
                                {
                                    childOc.GetOptionByReference("01", "02").SetCurrent("A");
                                }
                                else if (parentProduct.StrategyId == Guid.Parse("35d84816-dac6-4d3a-8f7c-9d1dd20ad8c3"))
                                {
                                    childOc.GetOptionByReference("01", "02").SetCurrent("Z");
                                }
                                else
                                {
                                    // As in FD, an unrecognised parent strategy throws here with
                                    // child 01/01 already set to Q.
                                    throw new InvalidOperationException();
                                }

                                childOc.GetOptionByReference("01", "03").SetCurrent("0");

                                SynchronizeChildOption(parentProduct.Ordercode, new OrderCodeOptionReference("03", "01"), childOc, new OrderCodeOptionReference("02", "01"));
                            },
                            SynchronizeProduct = (parentProduct, childProduct) =>
                            {
                                // This uses the same parent-to-child strategy table as FD, so FD
                                // and TDF children built from one parent get the same child
                                // StrategyId.
                                if (parentProduct.StrategyId == Guid.Parse("e6d021f6-adc7-4ddb-9b37-d13b09e423b7"))
                                {
                                    childProduct.StrategyId = Guid.Parse("bf732dde-900e-47b0-81a7-a7a42f7ed16f");
                                }
                                else if (parentProduct.StrategyId == Guid.Parse("cbfc0be4-c91e-44b6-92f3-906b6631aa3a"))
                                {
                                    childProduct.StrategyId = Guid.Parse("56cfa249-dfe7-47b4-9e99-4a7620dfa579");
                                }
                                else if (parentProduct.StrategyId == Guid.Parse("e68142e6-0c58-409b-b78c-e6f0c0cd4a40"))
                                {
                                    childProduct.StrategyId = Guid.Parse("b2aa241a-7960-46c0-9672-604129eeb0e2");
                                }
                                else if (parentProduct.StrategyId == Guid.Parse("35d84816-dac6-4d3a-8f7c-9d1dd20ad8c3"))
                                {
                                    childProduct.StrategyId = Guid.Parse("4715a1ab-d721-4fb3-8b58-cd70b5782ae1");
                                }
                                else
                                {
                                    // An unknown parent strategy throws before SynchronizeInputs,
                                    // as in FD.
                                    throw new InvalidOperationException();
                                }

                                SynchronizeInputs(parentProduct, childProduct);
                            }
                        },

                        new AccessoryDefinition(Guid.Parse("01a5f822-9a90-4c7a-90b7-b7ea3ba0066d"), "DLQ", serieId, 977, "DLQ")
                        {
                            SynchronizeOrdercode = (parentProduct, childOc) =>
                            {
                                // DLQ's ordercode step ignores the parent strategy. It only fixes
                                // child 01/03 to A before the 03/01-to-02/01 pairing, so this
                                // delegate does not throw for an unrecognised strategy.
                                childOc.GetOptionByReference("01", "03").SetCurrent("A");
                                SynchronizeChildOption(parentProduct.Ordercode, new OrderCodeOptionReference("03", "01"), childOc, new OrderCodeOptionReference("02", "01"));
                            },
                            SynchronizeProduct = (parentProduct, childProduct) =>
                            {
                                // DLQ and ADLQ use a child-strategy table distinct from FD/TDF. An
                                // unknown parent strategy throws here even though the ordercode
                                // step accepted it, so SynchronizeInputs is then skipped.
                                if (parentProduct.StrategyId == Guid.Parse("e6d021f6-adc7-4ddb-9b37-d13b09e423b7"))
                                {
                                    childProduct.StrategyId = Guid.Parse("82b68e61-8bed-4215-ae62-e071a032ef48");
                                }
                                else if (parentProduct.StrategyId == Guid.Parse("cbfc0be4-c91e-44b6-92f3-906b6631aa3a"))
                                {
                                    childProduct.StrategyId = Guid.Parse("3a2a3280-addb-414b-bc25-0ce0f43cb095");
                                }
                                else if (parentProduct.StrategyId == Guid.Parse("e68142e6-0c58-409b-b78c-e6f0c0cd4a40"))
                                {
                                    childProduct.StrategyId = Guid.Parse("bf16e795-45a2-4e55-ac8a-a738c3ca1258");
                                }
                                else if (parentProduct.StrategyId == Guid.Parse("35d84816-dac6-4d3a-8f7c-9d1dd20ad8c3"))
                                {
                                    childProduct.StrategyId = Guid.Parse("54b19719-4e11-41d8-9729-3c35f08071bc");
                                }
                                else
                                {
                                    throw new InvalidOperationException();
                                }

                                // Inputs are copied only after a child strategy has been chosen,
                                // the same order as in FD and TDF.
                                SynchronizeInputs(parentProduct, childProduct);
                            }
                        },

                        new AccessoryDefinition(Guid.Parse("4ed898e0-29fa-4b81-8933-3ce74550a3c0"), "ADLQ", serieId, 979, "ADLQ")
                        {
                            SynchronizeOrdercode = (parentProduct, childOc) =>
                            {
                                // ADLQ repeats DLQ's steps. The two entries differ only in their
                                // Guid, name and the constructor's number and text arguments.
                                childOc.GetOptionByReference("01", "03").SetCurrent("A");
                                SynchronizeChildOption(parentProduct.Ordercode, new OrderCodeOptionReference("03", "01"), childOc, new OrderCodeOptionReference("02", "01"));
                            },
                            SynchronizeProduct = (parentProduct, childProduct) =>
                            {
                                // This maps to the same child strategies as DLQ, so DLQ and ADLQ
                                // children of one parent end up with equal StrategyIds.
                                if (parentProduct.StrategyId == Guid.Parse("e6d021f6-adc7-4ddb-9b37-d13b09e423b7"))
                                {
                                    childProduct.StrategyId = Guid.Parse("82b68e61-8bed-4215-ae62-e071a032ef48");
                                }
                                else if (parentProduct.StrategyId == Guid.Parse("cbfc0be4-c91e-44b6-92f3-906b6631aa3a"))
                                {
                                    childProduct.StrategyId = Guid.Parse("3a2a3280-addb-414b-bc25-0ce0f43cb095");
                                }
                                else if (parentProduct.StrategyId == Guid.Parse("e68142e6-0c58-409b-b78c-e6f0c0cd4a40"))
                                {
                                    childProduct.StrategyId = Guid.Parse("bf16e795-45a2-4e55-ac8a-a738c3ca1258");
                                }
                                else if (parentProduct.StrategyId == Guid.Parse("35d84816-dac6-4d3a-8f7c-9d1dd20ad8c3"))
                                {
                                    childProduct.StrategyId = Guid.Parse("54b19719-4e11-41d8-9729-3c35f08071bc");
                                }
                                else
                                {
                                    throw new InvalidOperationException();
                                }

                                // SynchronizeInputs is reached only for one of the four recognised
                                // parent strategies.
                                SynchronizeInputs(parentProduct, childProduct);
                            }
                        }
}
                });
            }

            // Series in this list get the first JALLEDOR group. Each entry tests parent option
            // 06/01 and writes one fixed key into child 01/01. 1602 is in this list, so that
            // series also keeps the Airdiffuser group added above.
            List<int> filterParentIds = new List<int>() { 1153, 1185, 1155, 1156, 1154, 1196, 1387, 1388, 1640, 1602, 1612 };
            if (filterParentIds.Contains(serieId))
            {
                // The group Guid differs from the second JALLEDOR group below. The two id lists
                // share no value, so a series receives at most one of the two groups.
                definitions.Add(new AccessoryGroupDefinition(Guid.Parse("8dc855ea-3c5f-427a-b4e8-c4efe4a6bce7"), "JALLEDOR", true)
                {
                    Accessories = new List<AccessoryDefinition>()
                    {
                        new AccessoryDefinition(Guid.Parse("c820bf33-aad2-4b05-ae34-7da5b19beca6"), "AS-EM (ZA07)", serieId, 869, "ELNOLOR-AS-MOD")
                        {
                            // The condition passes the base key together with its _BF, _BFL and
                            // _BFN variants, so any of those four parent selections offers the
                            // same entry.
                            Conditon = (parentProduct) => CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("06", "01"), "ZA07", "ZA07_BF", "ZA07_BFL", "ZA07_BFN"),
                            SynchronizeOrdercode = (parentProduct, childOc) =>
                            {
                                // The key written to the child is shorter than the entry label.
                                // The ZA07 and ZA12 entries write the same child key and differ
                                // only in the parent keys they accept.
                                childOc.GetOptionByReference("01", "01").SetCurrent("AS-EM");
                            }
                        },
                        new AccessoryDefinition(Guid.Parse("f3e41440-7833-4b1e-bcc2-078295fdcba8"), "AS-EM (ZA12)", serieId, 869, "ELNOLOR-AS-MOD")
                        {
                            Conditon = (parentProduct) => CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("06", "01"), "ZA12", "ZA12_BF", "ZA12_BFL", "ZA12_BFN"),
                            SynchronizeOrdercode = (parentProduct, childOc) =>
                            {
                                // This is identical to the ZA07 entry apart from its Guid, label
                                // and the ZA12 keys passed to the condition.
                                childOc.GetOptionByReference("01", "01").SetCurrent("AS-EM");
                            }
                        },
                         new AccessoryDefinition(Guid.Parse("a2d6356c-1388-46a0-b32f-31f36d6d7a59"), "LON-WA1/B3 (ZL09)", serieId, 872, "LON-MOD")
                        {
                            Conditon = (parentProduct) => CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("06", "01"), "ZL09", "ZL09_BF", "ZL09_BFL", "ZL09_BFN"),
                            SynchronizeOrdercode = (parentProduct, childOc) =>
                            {
                                // The three LON entries share the constructor arguments 872 and
                                // LON-MOD. Each writes its own 01/01 value, picked by ZL09, ZL10
                                // or ZL11 at parent 06/01.
                                childOc.GetOptionByReference("01", "01").SetCurrent("LON-WA1/B3");
                            }
                        },
                         new AccessoryDefinition(Guid.Parse("d05af532-d692-460b-b634-c88bc9bc96b3"), "LON-WA1/B3-AD (ZL10)", serieId, 872, "LON-MOD")
                        {
                            Conditon = (parentProduct) => CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("06", "01"), "ZL10", "ZL10_BF", "ZL10_BFL", "ZL10_BFN"),
                            SynchronizeOrdercode = (parentProduct, childOc) =>
                            {
                                // The written key ends in -AD, so the child option must offer that
                                // exact key string for SetCurrent.
                                childOc.GetOptionByReference("01", "01").SetCurrent("LON-WA1/B3-AD");
                            }
                        },
                         new AccessoryDefinition(Guid.Parse("e1441fae-58e0-4a2b-8c08-11cb930072d7"), "LON-WA1/B3-AD230 (ZL11)", serieId, 872, "LON-MOD")
                        {
                            Conditon = (parentProduct) => CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("06", "01"), "ZL11", "ZL11_BF", "ZL11_BFL", "ZL11_BFN"),
                            SynchronizeOrdercode = (parentProduct, childOc) =>
                            {
                                // The ZL11 family of parent keys leads to the -AD230 child key.
                                childOc.GetOptionByReference("01", "01").SetCurrent("LON-WA1/B3-AD230");
                            }
                        },
                        new AccessoryDefinition(Guid.Parse("f86ff04b-4186-4da7-ba3e-c0f0aa8d9b49"), "MB-BAC-WA1/2 (ZB01)", serieId, 872, "LON-MOD")
                        {
                            Conditon = (parentProduct) => CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("06", "01"), "ZB01"),
                            SynchronizeOrdercode = (parentProduct, childOc) =>
                            {
                                // MB-BAC-WA1/2 passes only the bare ZB01 key to the condition,
                                // with no _BF, _BFL or _BFN variants, unlike the entries above.
                                childOc.GetOptionByReference("01", "01").SetCurrent("MB-BAC-WA1/2");
                            }
                        },
                        new AccessoryDefinition(Guid.Parse("21d44477-23da-4100-8c8f-d9920cb73d03"), "ELNOLOR-LINKBOX (ZL11)", serieId, 873, "ELNOLOR-EC")
                        {
                            Conditon = (parentProduct) => CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("06", "01"), "ZA14"),
                            SynchronizeOrdercode = (parentProduct, childOc) =>
                            {
                                // The condition of this entry passes ZA14 for parent 06/01,
                                // whatever its label shows. The child's 01/01 receives
                                // ELNOLOR-LINKBOX.
                                childOc.GetOptionByReference("01", "01").SetCurrent("ELNOLOR-LINKBOX");
                            }
                        }
}
                });
            }

            // This second JALLEDOR group for its own series list tests parent option 05/01 instead
            // of 06/01. Its entries share the constructor arguments 869 and ELNOLOR-AS-MOD.
            List<int> jalleDorSeriesIds = new List<int>() { 1177, 1127, 1606, 1681 };
            if (jalleDorSeriesIds.Contains(serieId))
            {
                definitions.Add(new AccessoryGroupDefinition(Guid.Parse("86528aef-c50e-42ab-8873-77134bb16a94"), "JALLEDOR", true)
                {
                    Accessories = new List<AccessoryDefinition>()
                    {
                        new AccessoryDefinition(Guid.Parse("9fc349f7-9b43-42ed-8d41-3fb26f00d326"), "AS-EM (B24A)", serieId, 869, "ELNOLOR-AS-MOD")
                        {
                            // Each entry passes exactly one parent key at 05/01: B24A, B24AS or
                            // B24AM, with no suffixed variants.
                            Conditon = (parentProduct) => CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("05", "01"), "B24A"),
                            SynchronizeOrdercode = (parentProduct, childOc) =>
                            {
                                // The child key differs from the label. B24A writes AS-EM/EK,
                                // while B24AS and B24AM write AS-EM/SIL2 and AS-EM/M.
                                childOc.GetOptionByReference("01", "01").SetCurrent("AS-EM/EK");
                            }
                        },
                        new AccessoryDefinition(Guid.Parse("fb582831-0b97-475d-8c3d-ba8beac2c479"), "AS-EM/SIL2 (B24AS)", serieId, 869, "ELNOLOR-AS-MOD")
                        {
                            Conditon = (parentProduct) => CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("05", "01"), "B24AS"),
                            SynchronizeOrdercode = (parentProduct, childOc) =>
                            {
                                childOc.GetOptionByReference("01", "01").SetCurrent("AS-EM/SIL2");
                            }
                        },
                        new AccessoryDefinition(Guid.Parse("f7d936f6-297c-4592-bc24-8237de9fdb33"), "AS-EM/M (B24AM)", serieId, 869, "ELNOLOR-AS-MOD")
                        {
                            Conditon = (parentProduct) => CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("05", "01"), "B24AM"),
                            SynchronizeOrdercode = (parentProduct, childOc) =>
                            {
                                childOc.GetOptionByReference("01", "01").SetCurrent("AS-EM/M");
                            }
                        }
}
                });
            }

            // Series in this list receive three groups in order: Control panels, Additional
            // devices and Transducer. The Additional devices condition reads the choice made in
            // the Control panels group through that group's Guid.
            List<int> parentIdsWithControlPanelOption = new List<int>() { 1473, 1487, 1488, 1499, 1500, 1501, 1502, 1503, 1505, 1506 };
            if (parentIdsWithControlPanelOption.Contains(serieId))
            {
                // BE-SEG-02 needs a parent 12/05 key starting with FH-. BE-SEG-03 needs the
                // LabRmf/ClrRmf test at 07/01 and the RE/RS test at 12/01 together. BE-LCD-01
                // accepts either the FH- prefix or the 07/01 test, and writes BeLcd01 rather than
                // its label.
                definitions.Add(new AccessoryGroupDefinition(Guid.Parse("e722f547-f8ee-47d6-9646-0df5b3fc609b"), "Control panels", true)
                {
                    Accessories = new List<AccessoryDefinition>()
                    {
                        new AccessoryDefinition(Guid.Parse("679f242a-f446-4df2-9ed8-7cc8aa014652"), "Without", serieId, 0, String.Empty),
                        new AccessoryDefinition(Guid.Parse("1e1c60b7-7df2-4d60-b832-dc7fbcf70ef6"), "BE-SEG-02", serieId, 200, "BE-Lab")
                        {
                            Conditon = (parentProduct) => parentProduct.Ordercode.GetOptionByReference("12", "05").CurrentSignature.SignaturKey.StartsWith("FH-"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("BE-SEG-02"); }
                        },
                        new AccessoryDefinition(Guid.Parse("c1fbae36-3ae4-402f-95de-26ff89b8a46e"), "BE-SEG-03", serieId, 200, "BE-Lab")
                        {
                            Conditon = (parentProduct) => CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("07", "01"), "LabRmf", "ClrRmf") 
                                && CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("12", "01"), "RE", "RS"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("BE-SEG-03"); }
                        },
                        new AccessoryDefinition(Guid.Parse("ea9c6654-e0fb-4590-9af9-1f71a1c9aaa9"), "BE-LCD-01", serieId, 200, "BE-Lab")
                        {
                            Conditon = (parentProduct) => parentProduct.Ordercode.GetOptionByReference("12", "05").CurrentSignature.SignaturKey.StartsWith("FH-")
                                || CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("07", "01"), "LabRmf", "ClrRmf"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("BeLcd01"); }
                        }
}
                });

                // BE-ADP-21 is offered only when Accessories is non-null and AccessorySelection
                // maps the Control panels group Guid to the BE-SEG-02 accessory Guid. Choosing
                // BE-SEG-03 or BE-LCD-01 there, or nothing, withholds it. Both Guids are repeated
                // here as literals, so changing either in the group above without changing it here
                // breaks the link.
                definitions.Add(new AccessoryGroupDefinition(Guid.Parse("5739fa01-d2fa-471b-8b43-eb0d54059439"), "Additional devices", true)
                {
                    Accessories = new List<AccessoryDefinition>()
                    {
                        new AccessoryDefinition(Guid.Parse("deedf7d8-71e8-4406-8046-373b120cb02f"), "Without", serieId, 0, String.Empty),
                        new AccessoryDefinition(Guid.Parse("a574943b-773b-4fff-8e5d-67dc529f6b7b"), "BE-ADP-21", serieId, 200, "BE-Lab")
                        {
                            Conditon = (parentProduct) => parentProduct.Accessories != null && parentProduct.AccessorySelection.TryGetValue(Guid.Parse("e722f547-f8ee-47d6-9646-0df5b3fc609b"), out var selectionData) && selectionData.AccessoryId == Guid.Parse("1e1c60b7-7df2-4d60-b832-dc7fbcf70ef6"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("BE-ADP-21"); }
                        }
}
                });

                // Here the Without entry has its own condition. It is the negation of the PC test
                // at 12/01 combined with the LabRmf/ClrRmf test at 07/01. TBS follows the FH-
                // prefix at 12/05, the PT-699 and PT-GB604 entries need PC at 12/01, and
                // ExtItemTypeThirdParty needs PC together with the 07/01 test.
                definitions.Add(new AccessoryGroupDefinition(Guid.Parse("ca63dfdb-37fa-408c-b006-aec5d714e0c0"), "Transducer", false)
                {
                    Accessories = new List<AccessoryDefinition>()
                    {
                        new AccessoryDefinition(Guid.Parse("1555896e-67d8-470e-894c-9c7ad0bdc93d"), "Without", serieId, 0, String.Empty)
                        {
                            // Example: if CheckParentOptionKeySelected returns true for both PC at
                            // 12/01 and LabRmf at 07/01, Without is false. If it returns true only
                            // for PC, Without stays available alongside the PC-based devices.
                            Conditon = (parentProduct) => !CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("12", "01"), "PC") || !CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("07", "01"), "LabRmf", "ClrRmf")
                        },
                        new AccessoryDefinition(Guid.Parse("a03f3c12-248a-40e6-a0a7-810fabc5249b"), "TBS", serieId, 202, "SE-Lab")
                        {
                            Conditon = (parentProduct) => parentProduct.Ordercode.GetOptionByReference("12", "05").CurrentSignature.SignaturKey.StartsWith("FH-"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("TBS"); }
                        },
                        new AccessoryDefinition(Guid.Parse("8683d92d-4bb8-44dd-99c7-389c05bd1e10"), "PT-DPS 50", serieId, 202, "SE-Lab")
                        {
                            Conditon = (parentProduct) => false,
                            SynchronizeOrdercode = (parentProduct, childOc) => { }
                        },
                        new AccessoryDefinition(Guid.Parse("617217bc-c704-4483-9e7e-60e077d2c508"), "PT-DPS 100", serieId, 202, "SE-Lab")
                        {
                            Conditon = (parentProduct) => false,
                            SynchronizeOrdercode = (parentProduct, childOc) => { }
                        },
                        new AccessoryDefinition(Guid.Parse("6e62a8e5-d8bc-448e-a1d9-681ad014775d"), "PT-699", serieId, 202, "SE-Lab")
                        {
                            Conditon = (parentProduct) => CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("12", "01"), "PC"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("PT-699"); }
                        },
                        new AccessoryDefinition(Guid.Parse("aae0a229-049f-49e3-b470-225704266d67"), "PT-699 LCD", serieId, 202, "SE-Lab")
                        {
                            Conditon = (parentProduct) => CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("12", "01"), "PC"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("PT-699 LCD"); }
                        },
                        new AccessoryDefinition(Guid.Parse("9833a2d2-d387-46fc-b757-fb7235575631"), "PT-GB604", serieId, 202, "SE-Lab")
                        {
                            Conditon = (parentProduct) => CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("12", "01"), "PC"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("PT-GB604"); }
                        },
                        new AccessoryDefinition(Guid.Parse("c62674bf-abb2-4b60-8034-c66ada1d9542"), "PT-GB604-CAL", serieId, 202, "SE-Lab")
                        {
                            Conditon = (parentProduct) => CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("12", "01"), "PC"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("PT-GB604-CAL"); }
                        },
                        new AccessoryDefinition(Guid.Parse("DE9C1F12-980C-4DF2-840D-324E469FC689"), "ExtItemTypeThirdParty", serieId, 202, "SE-Lab")
                        {
                            Conditon = (parentProduct) => CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("12", "01"), "PC")
                                && CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("07", "01"), "LabRmf", "ClrRmf"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("dummy"); }
                        }
}
                });
            }

            // aprSerieIds drives two blocks: a Control panels group with its own Guid, distinct
            // from the one above, and an APR transducer group. Every id in the list also appears
            // in one of the silencer lists below, so these series also receive a Silencer group.
            List<int> aprSerieIds = new List<int> { 1253, 1255, 1327, 1287, 1329, 1328, 1321, 1326, 1750 };
            if (aprSerieIds.Contains(serieId))
            {
                // BE-LCD-01 here requires both the TUN family at 04/01 (TUN, TUNF, TUS, TUSD) and
                // M, MVP or MFP at 05/01. Like the lab variant it writes BeLcd01 into the child's
                // 01/01.
                definitions.Add(new AccessoryGroupDefinition(Guid.Parse("8a8c9101-40ee-4a61-80c7-b3f0511054fc"), "Control panels", false)
                {
                    Accessories = new List<AccessoryDefinition>()
                    {
                        new AccessoryDefinition(Guid.Parse("cdbcb99c-e94d-4999-832d-2332a8c27bb5"), "Without", serieId, 0, String.Empty),
                        new AccessoryDefinition(Guid.Parse("3bf5b2e4-cd1d-47c6-b817-6e98c2ddcb61"), "BE-LCD-01", serieId, 200, "BE-Lab")
                        {
                            Conditon = (parentProduct) => CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("04", "01"), "TUN", "TUNF", "TUS", "TUSD")
                                && CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("05", "01"), "M", "MVP", "MFP"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("BeLcd01"); }
                        }
}
                });
            }

            // This is the second block on the same list. Its transducer group Guid differs from
            // the lab Transducer group, and the two series lists share no id, so no dictionary
            // holds both transducer groups.
            if (aprSerieIds.Contains(serieId))
            {
                // All device entries combine three tests with AND: the TUN family at 04/01, a
                // pressure family at 12/01 and MVP, MFP, SVP or SFP at 05/01. PRS/PRE at 12/01
                // selects PT-699, PT-699 LCD and the second third-party entry; PDS/PDE selects
                // PT-699-Duct and the first third-party entry.
                definitions.Add(new AccessoryGroupDefinition(Guid.Parse("B8FE526B-CAEB-4171-AD1D-EAEAD2F5CF28"), "Transducer", false)
                {
                    Accessories = new List<AccessoryDefinition>()
                    {
                        new AccessoryDefinition(Guid.Parse("6F9AC5CA-358A-4759-8197-6F4BDDB99EDD"), "Without", serieId, 0, String.Empty)
                        {
                            // Without negates the same conjunction over the wider 12/01 set PDS,
                            // PDE, PRS, PRE. Example: when the helper returns true for TUN at
                            // 04/01, PDS at 12/01 and MVP at 05/01, Without is false and
                            // PT-699-Duct is offered, while PT-699 is not, because it needs PRS or
                            // PRE.
                            Conditon = (parentProduct) => !CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("04", "01"), "TUN", "TUNF", "TUS", "TUSD")
                                || !CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("12", "01"), "PDS", "PDE", "PRS", "PRE")
                                || !CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("05", "01"), "MVP", "MFP", "SVP", "SFP"),
                        },
                        new AccessoryDefinition(Guid.Parse("6e62a8e5-d8bc-448e-a1d9-681ad014775d"), "PT-699", serieId, 202, "SE-Lab")
                        {
                            Conditon = (parentProduct) => CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("04", "01"), "TUN", "TUNF", "TUS", "TUSD")
                                && CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("12", "01"), "PRS", "PRE")
                                && CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("05", "01"), "MVP", "MFP", "SVP", "SFP"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("PT-699"); }
                        },
                        new AccessoryDefinition(Guid.Parse("25165136-E75D-46D9-98B9-4309A31FC369"), "PT-699 LCD", serieId, 202, "SE-Lab")
                        {
                            Conditon = (parentProduct) => CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("04", "01"), "TUN", "TUNF", "TUS", "TUSD")
                                && CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("12", "01"), "PRS", "PRE")
                                && CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("05", "01"), "MVP", "MFP", "SVP", "SFP"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("PT-699 LCD"); }
                        },
                        new AccessoryDefinition(Guid.Parse("1383A366-1743-4BC7-8D91-CA64A59A826C"), "PT-699-Duct", serieId, 202, "SE-Lab")
                        {
                            Conditon = (parentProduct) => CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("04", "01"), "TUN", "TUNF", "TUS", "TUSD")
                                && CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("12", "01"), "PDS", "PDE")
                                && CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("05", "01"), "MVP", "MFP", "SVP", "SFP"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("PT-699-Duct"); }
                        },
                        new AccessoryDefinition(Guid.Parse("F7C14AD8-2C15-4DE2-B648-BBCC387723C2"), "ExtItemTypeThirdParty", serieId, 202, "SE-Lab")
                        {
                            Conditon = (parentProduct) => CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("04", "01"), "TUN", "TUNF", "TUS", "TUSD")
                                && CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("12", "01"), "PDS", "PDE")
                                && CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("05", "01"), "MVP", "MFP", "SVP", "SFP"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("dummy"); }
                        },
                        new AccessoryDefinition(Guid.Parse("27183F7F-2916-4C7B-A02D-A395909F40FE"), "ExtItemTypeThirdParty", serieId, 202, "SE-Lab")
                        {
                            Conditon = (parentProduct) => CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("04", "01"), "TUN", "TUNF", "TUS", "TUSD")
                                && CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("12", "01"), "PRS", "PRE")
                                && CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("05", "01"), "MVP", "MFP", "SVP", "SFP"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("dummy"); }
                        }
}
                });
            }

            // Four id lists sort silencer hosts into TX, TS and two circular families. The
            // conditions below capture them, so the definitions from each call keep the list
            // instances created during that call.
            List<int> txParentIds = new List<int>() {1255,1327,1284,1325,1499,1500,1750};
            List<int> tsParentIds = new List<int>() { 1287, 1321, 1328, 1329, 1501, 1502, 1503, 1505,1366 };
            List<int> circularSilencersParentIds = new List<int>() { 1254, 1257, 1286, 1253, 1324, 1330, 1365, 1473 };
            List<int> circularPlasticSilencersParentIds = new List<int>() { 1322, 1326, 1487, 1488 };

            // One Silencer group serves both TX and TS parents. The TX and TS entries then test
            // parentProduct.Ordercode.SerieId, not the captured serieId, so a TX parent sees only
            // TX and a TS parent only TS. Both also withhold themselves when the helper matches P1
            // or A2 at parent 01/02.
            if (txParentIds.Contains(serieId) || tsParentIds.Contains(serieId))
            {
                definitions.Add(new AccessoryGroupDefinition(Guid.Parse("3bda66f8-39b6-4503-85bd-e841615e1ea9"), "Silencer", false)
                {
                    Accessories = new List<AccessoryDefinition>()
                    {
                        new AccessoryDefinition(Guid.Parse("b9f41548-d2ec-485c-888b-2d5504574732"), "Without", serieId, 0, String.Empty),
                        new AccessoryDefinition(Guid.Parse("5f1969da-d298-4ca5-a7cf-34a5168ed2b0"), "TX", serieId, 1289, "TX")
                        {
                           Conditon = (parentProduct) => txParentIds.Contains(parentProduct.Ordercode.SerieId) && !CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("01", "02"), "P1", "A2"),
                            SynchronizeOrdercode = (parentProduct, childOc) =>
                            {
                                // TX pairs two parent options with the same child references,
                                // 02/01 and 02/02, while TS below pairs only 02/01.
                                SynchronizeChildOption(parentProduct.Ordercode,
                                    new OrderCodeOptionReference("02", "01"),
                                    childOc,
                                    new OrderCodeOptionReference("02", "01"));
                                SynchronizeChildOption(parentProduct.Ordercode,
                                    new OrderCodeOptionReference("02", "02"),
                                    childOc,
                                    new OrderCodeOptionReference("02", "02"));
                            },
                            SynchronizeProduct = (parentProduct, childProduct) =>
                            {
                                // The same Guid is the key in both the parent's and the child's
                                // technical-property dictionaries.
                                Guid lTpId = Guid.Parse("ba195867-7ccc-4932-0002-000000000001"); // Fan outgoing velocity range (m/s) 

                                // Any exception in the try, whether the parent or the child lacks
                                // the property, moves control to the catch. The catch reads the
                                // parent's part 08 option 02 as a double instead. Because it
                                // writes to the same child key, a child without the property still
                                // throws, now from inside the catch.
                                try
                                {   
                                    ITechnicalProperty parentOutgoingVelocityRange = parentProduct.TechnicalPropertiesByIdDict[lTpId]; // Fan outgoing velocity range (m/s)  
                                    childProduct.TechnicalPropertiesByIdDict[lTpId].Value = parentOutgoingVelocityRange.Value;
                                }
                                catch
                                {
                                    childProduct.TechnicalPropertiesByIdDict[Guid.Parse("ba195867-7ccc-4932-0002-000000000001")].Value = 
                                    parentProduct.Ordercode.GetPart("08").GetOption("02").CurrentSignature.GetValue<double>();             

                                }                                                              
                            }
                        },
                        new AccessoryDefinition(Guid.Parse("6f8c8d0f-1542-462c-a103-7ae14ff5b26f"), "TS", serieId, 1290, "TS")
                        {
                            Conditon = (parentProduct) => tsParentIds.Contains(parentProduct.Ordercode.SerieId) && !CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("01", "02"), "P1", "A2"),
                            SynchronizeOrdercode = (parentProduct, childOc) =>
                            {
                                // TS copies only the parent's 02/01 into the child's 02/01.
                                SynchronizeChildOption(parentProduct.Ordercode, new OrderCodeOptionReference("02", "01"), childOc, new OrderCodeOptionReference("02", "01"));
                            },
                            SynchronizeProduct = (parentProduct, childProduct) =>
                            {
                                Guid lTpId = Guid.Parse("ba195867-7ccc-4932-0002-000000000001");  // Fan outgoing velocity range (m/s)

                                // TS has no catch around these lookups, so it depends on both
                                // parent and child holding the property. TX above has a fallback
                                // for the parent value.
                                ITechnicalProperty parentOutgoingVelocityRange = parentProduct.TechnicalPropertiesByIdDict[lTpId]; // Fan outgoing velocity range (m/s) 

                                childProduct.TechnicalPropertiesByIdDict[lTpId].Value = parentOutgoingVelocityRange.Value;                                 
                            }
                        }
}
                });
            }

            // Circular hosts from the first list and from the plastic list share one Silencer
            // group with its own Guid. Most entries re-test the captured serieId to decide which
            // family they serve, and the CA family also depends on the configured market area.
            if (circularSilencersParentIds.Contains(serieId) || circularPlasticSilencersParentIds.Contains(serieId))
            {
                // The group Guid differs from the TX/TS Silencer group. The id lists here share no
                // value with txParentIds or tsParentIds, so a series gets at most one Silencer
                // group.
                definitions.Add(new AccessoryGroupDefinition(Guid.Parse("df7a25ae-432c-4b18-823f-da43720489d8"), "Silencer", false)
                {
                    Accessories = new List<AccessoryDefinition>()
                    {
                        new AccessoryDefinition(Guid.Parse("8c7acfe4-b7c1-4392-993c-c9233d8df320"), "Without", serieId, 0, String.Empty),
                        new AccessoryDefinition(Guid.Parse("c258f2ac-27d7-466c-bf4e-40fffa938716"), "CAH", serieId, 1727, "CAH")
                        {
                            Conditon = (parentProduct) =>
                            {
                                // This tests the captured serieId, not the parent's. CAH is
                                // therefore never offered from definitions built for a
                                // plastic-list series.
                                if (!circularSilencersParentIds.Contains(serieId))
                                {
                                    return false;
                                }

                                // The country is read on every evaluation, so changing the setting
                                // changes availability without rebuilding the definitions. CAH is
                                // withheld when Marketarea4Country equals GERMANY or starts with
                                // SWITZERLAND, both case-insensitive. CA, CA_only_VFC and CA-AS
                                // require exactly that, so CAH and those three never pass
                                // together.
                                CYSADEX.Core.CYSADEXGlobalization.Country country = SettingsTransporter.GetCountry();
                                if (country.Marketarea4Country.Equals("GERMANY", StringComparison.InvariantCultureIgnoreCase) || country.Marketarea4Country.StartsWith("SWITZERLAND", StringComparison.InvariantCultureIgnoreCase))
                                {
                                    return false;
                                }

                                // Final gate: the helper must not match P1 or A2 at parent 01/02,
                                // nor BK at parent 01/03. CF below keeps the P1/A2 gate but tests
                                // FL instead of BK.
                                return !CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("01", "02"), "P1", "A2") 
                                && !CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("01", "03"), "BK");
                            },
                            GetEnumerator = (parentOc, childOc) => new OCIterator(childOc, new List<OrderCodeOptionReference>()
                            {
                                new OrderCodeOptionReference("02", "04"),   // Construction option
                                new OrderCodeOptionReference("02", "03"),   // Flow
                            }),
                            SynchronizeOrdercode = (parentProduct, childOc) =>
                            {                                
                                // Child 01/01 is fixed to H. Child 02/01 receives the parent's
                                // 02/01 key string unchanged through SetCurrent.
                                childOc.GetOptionByReference("01", "01").SetCurrent("H");

                                childOc.GetOptionByReference("02", "01").SetCurrent(parentProduct.Ordercode.GetOptionByReference("02", "01").CurrentSignature.SignaturKey);   // Width

                                // Only parent series 1330 re-enables the child's whole part 01.
                                // Other parent series leave that part's state as it was.
                                if (parentProduct.Ordercode.SerieId == 1330)
                                {
                                    childOc.GetPart("01").SetState(AccessState.Enabled);
                                }

                                // 01/03 is enabled for every parent before any of the branches
                                // below tries to set its value.
                                childOc.GetOptionByReference("01", "03").SetState(AccessState.Enabled);
                           
                                // The null-conditional means a missing parent option compares as
                                // null, not as the key, and control falls to the next test. The
                                // tests run in order, so a parent with 03/01 D2 gets D2 even if
                                // its 01/03 is FL. With no else, a parent matching none of the
                                // three leaves the child's 01/03 unchanged.
                                if (parentProduct.Ordercode.GetOptionByReference("03", "01")?.CurrentSignature.SignaturKey == "D2")  // If someone enters an oc directly if flow 0.4 and 0.6 we need to get the correct values
                                {
                                    childOc.GetOptionByReference("01", "03").SetCurrent("D2");
                                }                                
                                else if (parentProduct.Ordercode.GetOptionByReference("03", "01")?.CurrentSignature.SignaturKey == "G2")
                                {
                                    childOc.GetOptionByReference("01", "03").SetCurrent("FG");
                                }
                                else if (parentProduct.Ordercode.GetOptionByReference("01", "03")?.CurrentSignature.SignaturKey == "FL")
                                {
                                    childOc.GetOptionByReference("01", "03").SetCurrent("FL");
                                }
                                
                            },
                            SynchronizeProduct = (parentProduct, childProduct) =>
                            {
                                // The parent's property value is copied to the same key on the
                                // child. Both dictionary lookups are plain indexers.
                                Guid lTpId = Guid.Parse("ba195867-7ccc-4932-0002-000000000001"); // Fan outgoing velocity range (m/s) 

                                ITechnicalProperty parentOutgoingVelocityRange = parentProduct.TechnicalPropertiesByIdDict[lTpId]; // Fan outgoing velocity range (m/s) 

                                childProduct.TechnicalPropertiesByIdDict[lTpId].Value = parentOutgoingVelocityRange.Value;                                                                 
                            }
                        },
                        new AccessoryDefinition(Guid.Parse("AF371928-41B5-4A94-9CFF-97A75FA403D4"), "CA_only_VFC", serieId, 1727, "CA")
                        {
                            Conditon = (parentProduct) =>
                            {
                                // This tests the captured serieId against 1330 alone and then
                                // requires the GERMANY/SWITZERLAND market area. Unlike CA, it
                                // checks neither P1/A2 at 01/02 nor BK at 01/03.
                                if (serieId != 1330)
                                {
                                    return false;                                  
                                }

                                CYSADEX.Core.CYSADEXGlobalization.Country country = SettingsTransporter.GetCountry();
                                if (!(country.Marketarea4Country.Equals("GERMANY", StringComparison.InvariantCultureIgnoreCase) || country.Marketarea4Country.StartsWith("SWITZERLAND", StringComparison.InvariantCultureIgnoreCase)))
                                {
                                    return false;
                                }

                                return true;
                            },
                            GetEnumerator = (parentOc, childOc) => new OCIterator(childOc, new List<OrderCodeOptionReference>()
                            {
                                new OrderCodeOptionReference("02", "04"),
                                new OrderCodeOptionReference("02", "03"),
                            }),
                            SynchronizeOrdercode = (parentProduct, childOc) =>
                            {
                                // Child 01/03 always receives a value here: FG for 03/01 G2, FL
                                // for 01/03 FL, otherwise none. D2 at 03/01 is not mapped by this
                                // entry, so such a parent ends up with none.
                                childOc.GetOptionByReference("01", "01").SetCurrent("none");
                                childOc.GetOptionByReference("02", "01").SetCurrent(parentProduct.Ordercode.GetOptionByReference("02", "01").CurrentSignature.SignaturKey);
                                if (parentProduct.Ordercode.GetOptionByReference("03", "01")?.CurrentSignature.SignaturKey == "G2")
                                {
                                    childOc.GetOptionByReference("01", "03").SetCurrent("FG");
                                }
                                else if (parentProduct.Ordercode.GetOptionByReference("01", "03")?.CurrentSignature.SignaturKey == "FL")
                                {
                                    childOc.GetOptionByReference("01", "03").SetCurrent("FL");
                                }
                                else
                                {
                                    childOc.GetOptionByReference("01", "03").SetCurrent("none");
                                }
                            },
                            SynchronizeProduct = (parentProduct, childProduct) =>
                            {
                                Guid lTpId = Guid.Parse("ba195867-7ccc-4932-0002-000000000001"); // Fan outgoing velocity range (m/s) 

                                ITechnicalProperty parentOutgoingVelocityRange = parentProduct.TechnicalPropertiesByIdDict[lTpId]; // Fan outgoing velocity range (m/s) 

                                childProduct.TechnicalPropertiesByIdDict[lTpId].Value = parentOutgoingVelocityRange.Value;  
                            }
                        },
                        new AccessoryDefinition(Guid.Parse("0e156f73-f7ce-41d6-b3d6-2324f470f4da"), "CA", serieId, 1727, "CA")
                        {
                            Conditon = (parentProduct) =>
                            {
                                // CA requires a series from the first circular list, the
                                // GERMANY/SWITZERLAND market area and a numeric floor on the
                                // parent's 02/01.
                                if (!circularSilencersParentIds.Contains(serieId))
                                {
                                    return false;
                                }

                                CYSADEX.Core.CYSADEXGlobalization.Country country = SettingsTransporter.GetCountry();
                                if (!(country.Marketarea4Country.Equals("GERMANY", StringComparison.InvariantCultureIgnoreCase) || country.Marketarea4Country.StartsWith("SWITZERLAND", StringComparison.InvariantCultureIgnoreCase)))
                                {
                                    return false;
                                }

                                // The parent's 02/01 is read with GetValue<int>(), and values
                                // below 100 reject CA. Example: 80 is rejected, while 100 and 125
                                // continue to the option tests.
                                if (parentProduct.Ordercode.GetOptionByReference("02", "01").CurrentSignature.GetValue<int>() < 100)
                                {
                                    return false;
                                }
                                return !CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("01", "02"), "P1", "A2")
                                    && !CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("01", "03"), "BK");
                            },
                            GetEnumerator = (parentOc, childOc) => new OCIterator(childOc, new List<OrderCodeOptionReference>()
                            {
                                new OrderCodeOptionReference("02", "04"),
                                new OrderCodeOptionReference("02", "03"),
                            }),
                            SynchronizeOrdercode = (parentProduct, childOc) =>
                            {
                                childOc.GetOptionByReference("01", "01").SetCurrent("none");
                                childOc.GetOptionByReference("02", "01").SetCurrent(parentProduct.Ordercode.GetOptionByReference("02", "01").CurrentSignature.SignaturKey);
                                // A parent whose Serie is VFC-Vari-2014 gets D2 whatever its 03/01
                                // holds. Otherwise D2, then G2 (written as FG), then FL are tried
                                // in order, and anything else yields none. Example: 03/01 G2 with
                                // 01/03 FL gives FG, because the G2 test comes first.
                                if (parentProduct.Ordercode.Serie == "VFC-Vari-2014" || parentProduct.Ordercode.GetOptionByReference("03", "01")?.CurrentSignature.SignaturKey == "D2")
                                {
                                    childOc.GetOptionByReference("01", "03").SetCurrent("D2");
                                }
                                else if (parentProduct.Ordercode.GetOptionByReference("03", "01")?.CurrentSignature.SignaturKey == "G2")
                                {
                                    childOc.GetOptionByReference("01", "03").SetCurrent("FG");
                                }
                                else if (parentProduct.Ordercode.GetOptionByReference("01", "03")?.CurrentSignature.SignaturKey == "FL")
                                {
                                    childOc.GetOptionByReference("01", "03").SetCurrent("FL");
                                }
                                else
                                {
                                    childOc.GetOptionByReference("01", "03").SetCurrent("none");
                                }
                            },
                            AdaptOrdercode = (childOc, selectedOc) =>
                            {
                                // AdaptOrdercode takes only 01/03 from the selected order code.
                                // The 01/01 and 02/01 values set by SynchronizeOrdercode stay in
                                // place.
                                childOc.GetOptionByReference("01", "03").SetCurrent(selectedOc.GetOptionByReference("01", "03").CurrentSignature.SignaturKey);
                            },
                            SynchronizeProduct = (parentProduct, childProduct) =>
                            {
                                Guid lTpId = Guid.Parse("ba195867-7ccc-4932-0002-000000000001"); // Fan outgoing velocity range (m/s) 

                                ITechnicalProperty parentOutgoingVelocityRange = parentProduct.TechnicalPropertiesByIdDict[lTpId]; //Fan outgoing velocity range (m/s) 

                                childProduct.TechnicalPropertiesByIdDict[lTpId].Value = parentOutgoingVelocityRange.Value;  
                            }
                        },
                        new AccessoryDefinition(Guid.Parse("093DAF92-E0A3-48C6-B965-446DF9A9CE3E"), "CA-AS", serieId, 1727, "CA-AS")
                        {
                            Conditon = (parentProduct) =>
                            {
                                if (!circularSilencersParentIds.Contains(serieId))
                                {
                                    return false;
                                }

                                CYSADEX.Core.CYSADEXGlobalization.Country country = SettingsTransporter.GetCountry();
                                if (!(country.Marketarea4Country.Equals("GERMANY", StringComparison.InvariantCultureIgnoreCase) || country.Marketarea4Country.StartsWith("SWITZERLAND", StringComparison.InvariantCultureIgnoreCase)))
                                {
                                    return false;
                                }

                                // CA-AS repeats CA's series, market-area and size gates before its
                                // own two tests.
                                if (parentProduct.Ordercode.GetOptionByReference("02", "01").CurrentSignature.GetValue<int>() < 100)
                                {
                                    return false;
                                }

                                // The parent's Serie must be neither VFC-Vari-2014 nor
                                // TVR-Ex-Vari-2014, and its 03/01 key must be D2. A missing 03/01
                                // option yields null, which is not D2, so the entry is rejected.
                                if (new List<string> { "VFC-Vari-2014", "TVR-Ex-Vari-2014" }.Contains(parentProduct.Ordercode.Serie) || parentProduct.Ordercode.GetOptionByReference("03", "01")?.CurrentSignature.SignaturKey != "D2")
                                {
                                    return false;
                                }

                                return !CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("01", "02"), "P1", "A2")
                                && !CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("01", "03"), "BK");
                            },
                            GetEnumerator = (parentOc, childOc) => new OCIterator(childOc, new List<OrderCodeOptionReference>()
                            {
                                new OrderCodeOptionReference("02", "04"),
                                new OrderCodeOptionReference("02", "03"),
                            }),
                            SynchronizeOrdercode = (parentProduct, childOc) =>
                            {
                                // Child 01/03 is set to AS only for a D2 parent, matching the D2
                                // requirement in the condition. When 03/01 is not D2, the child's
                                // 01/03 is left as it was.
                                childOc.GetOptionByReference("01", "01").SetCurrent("none");
                                childOc.GetOptionByReference("02", "01").SetCurrent(parentProduct.Ordercode.GetOptionByReference("02", "01").CurrentSignature.SignaturKey);
                                if (parentProduct.Ordercode.GetOptionByReference("03", "01")?.CurrentSignature.SignaturKey == "D2")
                                {
                                    childOc.GetOptionByReference("01", "03").SetCurrent("AS");
                                }
                            },
                            SynchronizeProduct = (parentProduct, childProduct) =>
                            {
                                Guid lTpId = Guid.Parse("ba195867-7ccc-4932-0002-000000000001"); // Fan outgoing velocity range (m/s) 

                                ITechnicalProperty parentOutgoingVelocityRange = parentProduct.TechnicalPropertiesByIdDict[lTpId]; //Fan outgoing velocity range (m/s) 

                                childProduct.TechnicalPropertiesByIdDict[lTpId].Value = parentOutgoingVelocityRange.Value;  
                            }
                        },
                        new AccessoryDefinition(Guid.Parse("7a917ba9-2d77-42d3-819b-b7bb90496a54"), "CF", serieId, 1298, "CF")
                        {
                            Conditon = (parentProduct) => circularSilencersParentIds.Contains(serieId)
                                    ? !CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("01", "02"), "P1", "A2")
                                        && !CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("01", "03"), "FL")
                                    : false,
                            GetEnumerator = (parentOc, childOc) => new OCIterator(childOc, new List<OrderCodeOptionReference>()
                            {
                                new OrderCodeOptionReference("01", "01"),
                                new OrderCodeOptionReference("02", "03")
                            }),
                            SynchronizeOrdercode = (parentProduct, childOc) =>
                            {
                                // CF writes to child part 04 option 01, not 01/03. 03/01 D2 gives
                                // VD2, parent 01/03 BK gives BK2, otherwise none. CF's condition
                                // excludes FL but not BK, so a BK parent reaches the BK2 branch.
                                childOc.GetOptionByReference("02", "01").SetCurrent(parentProduct.Ordercode.GetOptionByReference("02", "01").CurrentSignature.SignaturKey);
                                if (parentProduct.Ordercode.GetOptionByReference("03", "01")?.CurrentSignature.SignaturKey == "D2")
                                {
                                    childOc.GetOptionByReference("04", "01").SetCurrent("VD2");
                                }
                                else if (parentProduct.Ordercode.GetOptionByReference("01", "03")?.CurrentSignature.SignaturKey == "BK")
                                {
                                    childOc.GetOptionByReference("04", "01").SetCurrent("BK2");
                                }
                                else
                                {
                                    childOc.GetOptionByReference("04", "01").SetCurrent("none");
                                }
                            },
                            SynchronizeProduct = (parentProduct, childProduct) =>
                            {
                                Guid lTpId = Guid.Parse("ba195867-7ccc-4932-0002-000000000001"); // Fan outgoing velocity range (m/s) 

                                ITechnicalProperty parentOutgoingVelocityRange = parentProduct.TechnicalPropertiesByIdDict[lTpId]; //Fan outgoing velocity range (m/s) 

                                childProduct.TechnicalPropertiesByIdDict[lTpId].Value = parentOutgoingVelocityRange.Value;           
                            }
                        },
                        new AccessoryDefinition(System.Guid.Parse("4B28919F-DC6E-4CAD-A411-2A12A7B3CE3D"), "CF_only_VFC", serieId, 1298, "CF")
                        {
                            Conditon = (parentProduct) =>
                            {
                                // CF_only_VFC is offered for series 1330 with no option or country
                                // test. Its iterator is built on 01/01 and 02/03, like CF.
                                if (serieId != 1330)
                                {
                                    return false;
                                }

                                return true;
                            },
                            GetEnumerator = (parentOc, childOc) => new OCIterator(childOc, new List<OrderCodeOptionReference>()
                            {
                                new OrderCodeOptionReference("01", "01"),
                                new OrderCodeOptionReference("02", "03")
                            }),
                            SynchronizeOrdercode = (parentProduct, childOc) =>
                            {
                                // 04/01 is always VD2 here, whatever the parent's 03/01 holds.
                                // This differs from CF, which derives it.
                                childOc.GetOptionByReference("02", "01").SetCurrent(parentProduct.Ordercode.GetOptionByReference("02", "01").CurrentSignature.SignaturKey);
                                childOc.GetOptionByReference("04", "01").SetCurrent("VD2");
                            },
                            SynchronizeProduct = (parentProduct, childProduct) =>
                            {
                                Guid lTpId = Guid.Parse("ba195867-7ccc-4932-0002-000000000001"); // Fan outgoing velocity range (m/s) 

                                ITechnicalProperty parentOutgoingVelocityRange = parentProduct.TechnicalPropertiesByIdDict[lTpId]; //Fan outgoing velocity range (m/s) 

                                childProduct.TechnicalPropertiesByIdDict[lTpId].Value = parentOutgoingVelocityRange.Value;  
                            }
                        },
                        new AccessoryDefinition(Guid.Parse("aa6c1566-6912-4ded-9a63-ef2d9eac43d8"), "CAK", serieId, 1312, "CAK")
                        {                            
                            Conditon = (parentProduct) => circularPlasticSilencersParentIds.Contains(serieId),
                            GetEnumerator = (parentOc, childOc) => new OCIterator(childOc, new List<OrderCodeOptionReference>()
                            {
                                new OrderCodeOptionReference("02", "03")
                            }),
                            SynchronizeOrdercode = (parentProduct, childOc) =>
                            {
                                // Only the text before the first hyphen of the parent's 02/01 key
                                // is kept. For example, 500-900 gives 500, and a key without a
                                // hyphen passes through whole, because Split then returns a single
                                // element.
                                var lengthString = parentProduct.Ordercode.GetOptionByReference("02", "01").CurrentSignature.SignaturKey.Split('-').First();
                                childOc.GetOptionByReference("02", "01").SetCurrent(lengthString);

                                // FL at parent 01/03 becomes VF2 at child 04/01. Anything else,
                                // including a missing 01/03 option, becomes none.
                                if (parentProduct.Ordercode.GetOptionByReference("01", "03")?.CurrentSignature.SignaturKey == "FL")
                                {
                                    childOc.GetOptionByReference("04", "01").SetCurrent("VF2");
                                }
                                else
                                {
                                    childOc.GetOptionByReference("04", "01").SetCurrent("none");
                                }
                            },
                            SynchronizeProduct = (parentProduct, childProduct) =>
                            {
                                Guid lTpId = Guid.Parse("ba195867-7ccc-4932-0002-000000000001"); // Fan outgoing velocity range (m/s) 

                                // Only CAK checks the parent for the property first. A parent
                                // without it leaves the child's value unchanged instead of
                                // throwing at the parent lookup.
                                if (parentProduct.TechnicalPropertiesByIdDict.ContainsKey(lTpId))
                                {
                                    ITechnicalProperty parentOutgoingVelocityRange = parentProduct.TechnicalPropertiesByIdDict[lTpId]; //Fan outgoing velocity range (m/s) 

                                    childProduct.TechnicalPropertiesByIdDict[lTpId].Value = parentOutgoingVelocityRange.Value;  
                                }
                            }
                        }
}
                });
            }

            // For series 1421, AKV-SDW is always offered. It pairs 01/01, 01/02, 02/01 and 02/03
            // with the same child references. Its iterator is built on the child's 01/03 and
            // 01/05, which none of the pairings touches.
            if (serieId == 1421)
            {
                definitions.Add(new AccessoryGroupDefinition(Guid.Parse("d7fdf355-6ecb-4ff6-801d-af33270dd9d6"), "Plenum box", true)
                {
                    Accessories = new List<AccessoryDefinition>()
                    {
                        new AccessoryDefinition(Guid.Parse("9f5c672e-1a7c-4f5f-aaba-e1a39f4549e5"), "Without", serieId, 0, String.Empty),
                        new AccessoryDefinition(Guid.Parse("96304604-b267-46ba-b181-db012be2f96c"), "AKV-SDW", serieId, 1422, "AKV-SDW")
                        {
                            Conditon = (parentProduct) => true,
                            GetEnumerator = (parentOc, childOc) => new OCIterator(childOc, new List<OrderCodeOptionReference>()
                            {
                                new OrderCodeOptionReference("01", "03"),
                                new OrderCodeOptionReference("01", "05")
                            }),
                            SynchronizeOrdercode = (parentProduct, childOc) =>
                            {
                                SynchronizeChildOption(parentProduct.Ordercode, new OrderCodeOptionReference("01", "01"), childOc, new OrderCodeOptionReference("01", "01"));
                                SynchronizeChildOption(parentProduct.Ordercode, new OrderCodeOptionReference("01", "02"), childOc, new OrderCodeOptionReference("01", "02"));
                                SynchronizeChildOption(parentProduct.Ordercode, new OrderCodeOptionReference("02", "01"), childOc, new OrderCodeOptionReference("02", "01"));
                                SynchronizeChildOption(parentProduct.Ordercode, new OrderCodeOptionReference("02", "03"), childOc, new OrderCodeOptionReference("02", "03"));
                            }
                        }
}
                });
            }

            // In the series 1737 control panels, all ten part-number entries pass MA at parent
            // 04/01 to the helper and write none into child 01/01. They differ only in Guid, label
            // and the constructor's number and text, so they are offered together or not at all.
            if (serieId == 1737)
            {
                definitions.Add(new AccessoryGroupDefinition(Guid.Parse("0ffb6394-d5a8-4be7-9cc1-d4214c7585e0"), "Control panel", true)
                {
                    Accessories = new List<AccessoryDefinition>()
                    {
                        new AccessoryDefinition(Guid.Parse("3e4311fe-c6d1-4575-815f-c896a86040ae"), "Without", serieId, 0, String.Empty),
                        new AccessoryDefinition(Guid.Parse("62ad3728-adf3-4650-ab50-b876cd590d90"), "A00000059069", serieId, 1666, "A00000059069")
                        {
                            Conditon = (parentProduct) => CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("04", "01"), "MA"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("none"); }
                        },
                        new AccessoryDefinition(Guid.Parse("b06b2df4-9e40-4f2e-b807-d201ef0a356e"), "A00000079777", serieId, 1667, "A00000079777")
                        {
                            Conditon = (parentProduct) => CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("04", "01"), "MA"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("none"); }
                        },
                        new AccessoryDefinition(Guid.Parse("ef946ea6-d107-4512-819b-05b0b24b6350"), "A00000079778", serieId, 1668, "A00000079778")
                        {
                            Conditon = (parentProduct) => CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("04", "01"), "MA"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("none"); }
                        },

                        new AccessoryDefinition(Guid.Parse("c360e82b-fa67-4fac-a84e-f7670d9bbe26"), "A00000079779", serieId, 1669, "A00000079779")
                        {
                            Conditon = (parentProduct) => CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("04", "01"), "MA"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("none"); }
                        },
                        new AccessoryDefinition(Guid.Parse("c8a62a00-ffcc-45c6-8ec9-0cbcb5a45b14"), "A00000081503", serieId, 1670, "A00000081503")
                        {
                            Conditon = (parentProduct) => CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("04", "01"), "MA"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("none"); }
                        },
                        new AccessoryDefinition(Guid.Parse("b914cb07-40ef-4274-a0f3-2fa3b8b000b1"), "A00000081579", serieId, 1671, "A00000081579")
                        {
                            Conditon = (parentProduct) => CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("04", "01"), "MA"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("none"); }
                        },
                        new AccessoryDefinition(Guid.Parse("77f23d3b-3b9c-4a87-8b97-ba3b92291d1a"), "A00000082515", serieId, 1672, "A00000082515")
                        {
                            Conditon = (parentProduct) => CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("04", "01"), "MA"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("none"); }
                        },

                        new AccessoryDefinition(Guid.Parse("e0d9dcd8-8e66-4554-86c9-1139b6253046"), "A00000086157", serieId, 1660, "A00000086157")
                        {
                            Conditon = (parentProduct) => CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("04", "01"), "MA"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("none"); }
                        },
                        new AccessoryDefinition(Guid.Parse("75f0fab1-b70c-4e4e-878c-40ad8265777b"), "M536BA4", serieId, 1662, "M536BA4")
                        {
                            Conditon = (parentProduct) => CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("04", "01"), "MA"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("none"); }
                        },
                        new AccessoryDefinition(Guid.Parse("4fb6837b-cd39-4bcd-8608-8e1cd2acf110"), "M546FB8", serieId, 1661, "M546FB8")
                        {
                            Conditon = (parentProduct) => CheckParentOptionKeySelected(parentProduct.Ordercode, new OrderCodeOptionReference("04", "01"), "MA"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("none"); }
                        }
}
                });
            }

            // For series 1610, TSD-AKV is always offered. Its synchronizer pairs twelve parent
            // options with identical child references: part 01 options 00, 01 and 06 to 10, and
            // part 02 options 02 to 06. Parent 01/02 to 01/05 and 02/01 are not paired.
            if (serieId == 1610)
            {
                definitions.Add(new AccessoryGroupDefinition(Guid.Parse("f33f8cf0-7f05-4f12-b7cc-1bd978ec3cdf"), "Plenum box", true)
                {
                    Accessories = new List<AccessoryDefinition>()
                    {
                        new AccessoryDefinition(Guid.Parse("01661ef7-0ffe-44c3-b0e7-83dcfb380675"), "Without", serieId, 0, String.Empty),
                        new AccessoryDefinition(Guid.Parse("96304604-b267-46ba-b181-db012be2f96c"), "TSD-AKV", serieId, 1613, "TSD-AKV")
                        {
                            Conditon = (parentProduct) => true,
                            SynchronizeOrdercode = (parentProduct, childOc) =>
                            {
                                SynchronizeChildOption(parentProduct.Ordercode, new OrderCodeOptionReference("01", "00"), childOc, new OrderCodeOptionReference("01", "00"));
                                SynchronizeChildOption(parentProduct.Ordercode, new OrderCodeOptionReference("01", "01"), childOc, new OrderCodeOptionReference("01", "01"));
                                SynchronizeChildOption(parentProduct.Ordercode, new OrderCodeOptionReference("01", "06"), childOc, new OrderCodeOptionReference("01", "06"));
                                SynchronizeChildOption(parentProduct.Ordercode, new OrderCodeOptionReference("01", "07"), childOc, new OrderCodeOptionReference("01", "07"));
                                SynchronizeChildOption(parentProduct.Ordercode, new OrderCodeOptionReference("01", "08"), childOc, new OrderCodeOptionReference("01", "08"));
                                SynchronizeChildOption(parentProduct.Ordercode, new OrderCodeOptionReference("01", "09"), childOc, new OrderCodeOptionReference("01", "09"));
                                SynchronizeChildOption(parentProduct.Ordercode, new OrderCodeOptionReference("01", "10"), childOc, new OrderCodeOptionReference("01", "10"));

                                // Part 02 starts at option 02. Option 02/01 is not passed through,
                                // so the child keeps its own 02/01.
                                SynchronizeChildOption(parentProduct.Ordercode, new OrderCodeOptionReference("02", "02"), childOc, new OrderCodeOptionReference("02", "02"));
                                SynchronizeChildOption(parentProduct.Ordercode, new OrderCodeOptionReference("02", "03"), childOc, new OrderCodeOptionReference("02", "03"));
                                SynchronizeChildOption(parentProduct.Ordercode, new OrderCodeOptionReference("02", "04"), childOc, new OrderCodeOptionReference("02", "04"));
                                SynchronizeChildOption(parentProduct.Ordercode, new OrderCodeOptionReference("02", "05"), childOc, new OrderCodeOptionReference("02", "05"));
                                SynchronizeChildOption(parentProduct.Ordercode, new OrderCodeOptionReference("02", "06"), childOc, new OrderCodeOptionReference("02", "06"));
                            }
                        }
}
                });
            }

            // The MFP hosts are 1189, 1228, 1229 and 1230, and the only MFC host is 1229. The
            // union in the if therefore equals the MFP list, and 1229 is the only series for which
            // both the MFP and MFC conditions can pass.
            List<int> filterAirDiffuserWithMFPSeriesIds = new List<int> { 1189, 1228, 1229, 1230 };  // MFP
            List<int> filterAirDiffuserWithMFCSeriesIds = new List<int> { 1229 };   // MFC

            if (filterAirDiffuserWithMFPSeriesIds.Union(filterAirDiffuserWithMFCSeriesIds).ToList().Contains(serieId))
            {
                // All three entries have empty names and hand FilterTableCreator the child order
                // code first and the parent second. MFPCR is gated by the parent's Serie text
                // TFC-2014 and by part 01 option 06 presenting CF, not by the series id.
                // SynchronizeOrdercode is empty for all three.
                definitions.Add(new AccessoryGroupDefinition(Guid.Parse("60a36346-c96d-4648-b1a1-7a35a4e6d865"), "Filter MFP/MFC", true)
                {
                    Accessories = new List<AccessoryDefinition>()
                    {
                        new AccessoryDefinition(Guid.Parse("e7079db8-24ac-460c-b764-ea687f31bfc7"), "Without", serieId, 0, String.Empty),
                        new AccessoryDefinition(Guid.Parse("e5bfc6a5-a397-4131-95be-9c514e54fa53"), String.Empty, serieId, 1240, "MFPCR")    // SerieId = 1240
                        {
                            Conditon = (upperProduct) => upperProduct.Ordercode.Serie == "TFC-2014" ? upperProduct.Ordercode.GetPart("01").GetOption("06").CurrentPresentation.Equals("CF") : false,
                            GetEnumerator = (parentOc, childOc) => new FilterTableCreator(childOc, parentOc),
                            SynchronizeOrdercode = (upperProduct, childOc) => { },
                            AdaptOrdercode =  (childOc, selectedOc) => {
                                // The selected row's 03/01 and 07/01 keys are copied into the
                                // child. MFP does the same, while MFC copies only 07/01.
                                childOc.GetOptionByReference("03", "01").SetCurrent(selectedOc.GetOptionByReference("03", "01").CurrentSignature.SignaturKey);
                                childOc.GetOptionByReference("07", "01").SetCurrent(selectedOc.GetOptionByReference("07", "01").CurrentSignature.SignaturKey);
                            },
                            SynchronizeProduct =  (parentProduct, childProduct) =>
                            {
                                // The velocity is copied with plain indexers, with no catch or key
                                // check, the same as in the TS and CA entries.
                                Guid lTpId = Guid.Parse("ba195867-7ccc-4932-0002-000000000001");
                                ITechnicalProperty parentOutgoingVelocityRange = parentProduct.TechnicalPropertiesByIdDict[lTpId];
                                childProduct.TechnicalPropertiesByIdDict[lTpId].Value = parentOutgoingVelocityRange.Value;
                            }
                        },
                        new AccessoryDefinition(Guid.Parse("89119d95-e31c-4d58-8116-f4f825700bed"), String.Empty, serieId, 1239, "MFP")  // SerieId = 1239
                        {
                             Conditon = (parentProduct) => filterAirDiffuserWithMFPSeriesIds.Contains(serieId),
                            GetEnumerator = (parentOc, childOc) => new FilterTableCreator(childOc, parentOc),
                            SynchronizeOrdercode = (parentProduct, childOc) => { },
                            AdaptOrdercode =  (childOc, selectedOc) => {
                                // MFP adapts the same two options as MFPCR.
                                childOc.GetOptionByReference("03", "01").SetCurrent(selectedOc.GetOptionByReference("03", "01").CurrentSignature.SignaturKey);
                                childOc.GetOptionByReference("07", "01").SetCurrent(selectedOc.GetOptionByReference("07", "01").CurrentSignature.SignaturKey);
                            },
                            SynchronizeProduct =  (parentProduct, childProduct) =>
                            {
                                Guid lTpId = Guid.Parse("ba195867-7ccc-4932-0002-000000000001");
                                ITechnicalProperty parentOutgoingVelocityRange = parentProduct.TechnicalPropertiesByIdDict[lTpId];
                                childProduct.TechnicalPropertiesByIdDict[lTpId].Value = parentOutgoingVelocityRange.Value;
                            } 
}
                        ,
                        new AccessoryDefinition(Guid.Parse("d423757c-3e6e-4e1f-b1d3-74a6e01155d2"), String.Empty, serieId, 1237, "MFC")   // SerieId = 1237
                        {
                            Conditon = (parentProduct) => filterAirDiffuserWithMFCSeriesIds.Contains(serieId),
                            GetEnumerator = (parentOc, childOc) => new FilterTableCreator(childOc, parentOc),
                            SynchronizeOrdercode = (parentProduct, childOc) => { },
                            AdaptOrdercode = (childOc, selectedOc) => {
                                // MFC adapts only 07/01, so the child's 03/01 keeps its previous
                                // value.
                                childOc.GetOptionByReference("07", "01").SetCurrent(selectedOc.GetOptionByReference("07", "01").CurrentSignature.SignaturKey);
                                },
                            SynchronizeProduct = (parentProduct, childProduct) =>
                            {
                                Guid lTpId = Guid.Parse("ba195867-7ccc-4932-0002-000000000001");
                                ITechnicalProperty parentOutgoingVelocityRange = parentProduct.TechnicalPropertiesByIdDict[lTpId];
                                childProduct.TechnicalPropertiesByIdDict[lTpId].Value = parentOutgoingVelocityRange.Value;
                            }
}                                       
                    }
                }) ;
            }

            // Series 1217, 1218 and 1219 get a Main filter group. Its MFC, MFP and ACF entries
            // derive child sizes from the parent's width, height and length through
            // GetKSFSMainFilterSize. 1217 and 1218 also get the Pre filter group below.
            if (serieId == 1219 || serieId == 1218 || serieId == 1217)
            {
                definitions.Add(new AccessoryGroupDefinition(Guid.Parse("4fcdfb69-f645-4d30-81e3-089ab6a3b88c"), "Main filter", false)
                {
                    Accessories = new List<AccessoryDefinition>()
                    {
                        new AccessoryDefinition(Guid.Parse("708ceb71-ea59-4ec7-aaa0-672561987606"), "Without", serieId, 0, String.Empty),
                        new AccessoryDefinition(Guid.Parse("8ec89f2d-0407-4834-b1b3-ecf9c80698e2"), "MFC", serieId, 1237, "MFC")
                        {
                            Conditon = (parentProduct) =>
                            {
                                // The three size keys are compared as strings, so the tests below
                                // match exact key text.
                                var parentWidth = parentProduct.Ordercode.GetOptionByReference("02", "01").CurrentSignature.SignaturKey;
                                var parentHigth = parentProduct.Ordercode.GetOptionByReference("02", "02").CurrentSignature.SignaturKey;
                                var parentLenght = parentProduct.Ordercode.GetOptionByReference("02", "03").CurrentSignature.SignaturKey;                                
                                
                                // Heights 652, 411 and 378 rule out MFC for any width and length,
                                // and the single combination 405 by 520 by 405 is also rejected.
                                // For example, 610 by 520 by 405 passes.
                                if(parentHigth == "652" || parentHigth == "411" || parentHigth == "378")
                                {
                                    return false;
                                }
                                
                                if (parentWidth == "405" && parentHigth == "520" && parentLenght == "405")
                                {
                                    return false;
                                }

                                return true;
                            },
                            GetEnumerator = (parentOc, childOc) => new OCIterator(childOc, new List<OrderCodeOptionReference>()
                            {
                                new OrderCodeOptionReference("01", "01",
                                    s => !new string[] { "E11", "H13", "H14" }.Contains(s.SignaturKey)),
                                new OrderCodeOptionReference("01", "03",
                                    s => !new string[] { "MDF", "GAL", "STA" }.Contains(s.SignaturKey))
                            }),
                            SynchronizeOrdercode = (parentProduct, childOc) =>
                            {
                                // The try covers reading the parent sizes and the size lookup. The
                                // catch rethrows, so a failure still reaches whoever called
                                // SynchronizeOrdercode.
                                try
                                {
                                    var originalWidth = parentProduct.Ordercode.GetOptionByReference("02", "01").CurrentSignature.SignaturKey;
                                    var originalHight = parentProduct.Ordercode.GetOptionByReference("02", "02").CurrentSignature.SignaturKey;
                                    var originalLenght = parentProduct.Ordercode.GetOptionByReference("02", "03").CurrentSignature.SignaturKey;

                                    // The keys are joined as width x height x length, for example
                                    // 610x520x405, and passed together with an empty first
                                    // argument.
                                    var newSizeValues = GetKSFSMainFilterSize(string.Empty, $"{originalWidth}x{originalHight}x{originalLenght}");

                                    // The child size is left unchanged when no result comes back,
                                    // when the returned length is 150, or when the returned value
                                    // for 02/02 is not 610. Example: a result of 592, 610, 300 is
                                    // applied, while 592, 610, 150 is skipped. All three child
                                    // options are then set together.
                                    if (newSizeValues == null || newSizeValues.Item3 == "150" || newSizeValues.Item2 != "610")
                                    {
                                        return;
                                    }

                                    childOc.GetOptionByReference("02", "01").SetCurrent(newSizeValues.Item1);
                                    childOc.GetOptionByReference("02", "02").SetCurrent(newSizeValues.Item2);
                                    childOc.GetOptionByReference("02", "03").SetCurrent(newSizeValues.Item3);
                                }
                                catch (Exception ex)
                                {
                                    throw ex;
                                }
                            },
                            AdaptOrdercode = (childOc, selectedOc) =>
                            {
                                // MFC's AdaptOrdercode takes only 07/01 from the selected order
                                // code, like MFC in the filter group above.
                                childOc.GetOptionByReference("07", "01").SetCurrent(selectedOc.GetOptionByReference("07", "01").CurrentSignature.SignaturKey);
                            },
                            SynchronizeProduct = (parentProduct, childProduct) =>
                            {
                                // The parent's air velocity is shared across parallel filters by
                                // dividing it by the parent's 02/04 value, or by 1 when that
                                // option is missing. Example: 3.0 with 02/04 = 2 gives each child
                                // 1.5. GetQuantityFactor uses the same 02/04 count for series 1217
                                // and returns 1 for the others.
                                var parentIndexOption = parentProduct.Ordercode.GetOptionByReference("02", "04");
                                int parentIndex = parentIndexOption != null ? parentIndexOption.CurrentSignature.GetValue<int>() : 1;

                                // If either property is missing, the method returns without
                                // writing, so the child keeps its previous velocity.
                                if (!parentProduct.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("f5115b36-fd67-46c3-872c-063f26aeb9b1"), out var parentAirVelocity)) // Air velocity (m/s)
                                {
                                    return;
                                }

                                if (!childProduct.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("ba195867-7ccc-4932-0002-000000000001"), out var childOutgoingVelocityRange)) // Fan outgoing velocity range (m/s)
                                {
                                    return;
                                }

                                childOutgoingVelocityRange.Value = parentAirVelocity.Value / parentIndex;
                            },
                            GetQuantityFactor = (parentProduct) => parentProduct.Ordercode.SerieId != 1217 ? 1 : parentProduct.Ordercode.GetOptionByReference("02", "04").CurrentSignature.GetValue<int>()
}
                        ,
                        new AccessoryDefinition(Guid.Parse("11f64304-0e0f-4231-a229-0de1c465882a"), "MFP", serieId, 1239, "MFP")
                        {
                             Conditon = (parentProduct) => true,
                            GetEnumerator = (parentOc, childOc) => new OCIterator(childOc, new List<OrderCodeOptionReference>()
                            {
                                new OrderCodeOptionReference("01", "01",
                                    s => !new string[] { "E11", "H13", "H14" }.Contains(s.SignaturKey)),
                                new OrderCodeOptionReference("01", "03",
                                    s => !new string[] { "MDF", "GAL", "STA" }.Contains(s.SignaturKey))
                            }),
                            SynchronizeOrdercode = (parentProduct, childOc) =>
                            {
                                // MFP checks only for a null result. It therefore also applies
                                // sizes with length 150 or a 02/02 value other than 610, which MFC
                                // and ACF skip.
                                try
                                {
                                    var originalWidth = parentProduct.Ordercode.GetOptionByReference("02", "01").CurrentSignature.SignaturKey;
                                    var originalHight = parentProduct.Ordercode.GetOptionByReference("02", "02").CurrentSignature.SignaturKey;
                                    var originalLenght = parentProduct.Ordercode.GetOptionByReference("02", "03").CurrentSignature.SignaturKey;

                                    var newSizeValues = GetKSFSMainFilterSize(string.Empty, $"{originalWidth}x{originalHight}x{originalLenght}");

                                    if (newSizeValues == null)
                                    {
                                        return;
                                    }

                                    childOc.GetOptionByReference("02", "01").SetCurrent(newSizeValues.Item1);
                                    childOc.GetOptionByReference("02", "02").SetCurrent(newSizeValues.Item2);
                                    childOc.GetOptionByReference("02", "03").SetCurrent(newSizeValues.Item3);                                    
                                }
                                catch (Exception ex)
                                {
                                    throw ex;
                                }
                            },
                            AdaptOrdercode = (childOc, selectedOc) =>
                            {
                                // MFP's AdaptOrdercode copies both 03/01 and 07/01, unlike MFC.
                                childOc.GetOptionByReference("03", "01").SetCurrent(selectedOc.GetOptionByReference("03", "01").CurrentSignature.SignaturKey);
                                childOc.GetOptionByReference("07", "01").SetCurrent(selectedOc.GetOptionByReference("07", "01").CurrentSignature.SignaturKey);
                            },
                            SynchronizeProduct = (parentProduct, childProduct) =>
                            {
                                // This is the same velocity split and quantity rule as MFC.
                                var parentIndexOption = parentProduct.Ordercode.GetOptionByReference("02", "04");
                                int parentIndex = parentIndexOption != null ? parentIndexOption.CurrentSignature.GetValue<int>() : 1;

                                if (!parentProduct.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("f5115b36-fd67-46c3-872c-063f26aeb9b1"), out var parentAirVelocity)) // Air velocity (m/s)
                                {
                                    return;
                                }

                                if (!childProduct.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("ba195867-7ccc-4932-0002-000000000001"), out var childOutgoingVelocityRange)) // Fan outgoing velocity range (m/s)
                                {
                                    return;
                                }

                                childOutgoingVelocityRange.Value = parentAirVelocity.Value / parentIndex;
                            },
                            GetQuantityFactor = (parentProduct) => parentProduct.Ordercode.SerieId != 1217 ? 1 : parentProduct.Ordercode.GetOptionByReference("02", "04").CurrentSignature.GetValue<int>()
}
                        ,
                        new AccessoryDefinition(Guid.Parse("ecc31833-5aff-4223-815f-81c7a1e58e80"), "ACF", serieId, 1245, "ACF")
                        {
                            Conditon = (parentProduct) =>
                            {
                                // ACF first rejects length 862 and then applies the same height
                                // and 405 by 520 by 405 exclusions as MFC. It has no GetEnumerator
                                // and no AdaptOrdercode.
                                var parentLength = parentProduct.Ordercode.GetOptionByReference("02", "03").CurrentSignature.SignaturKey;
                                if (parentLength == "862")
                                {
                                    return false;
                                }

                                var parentHeigth = parentProduct.Ordercode.GetOptionByReference("02", "02").CurrentSignature.SignaturKey;
                                
                                if(parentHeigth == "652" || parentHeigth == "411" || parentHeigth == "378")
                                {
                                    return false;
                                }

                                if (parentProduct.Ordercode.GetOptionByReference("02", "01").CurrentSignature.SignaturKey == "405" 
                                && parentHeigth == "520" && parentLength == "405")
                                {
                                    return false;
                                }

                                return true;
                            },
                            SynchronizeOrdercode = (parentProduct, childOc) =>
                            {
                                try
                                {
                                    var originalWidth = parentProduct.Ordercode.GetOptionByReference("02", "01").CurrentSignature.SignaturKey;
                                    var originalHight = parentProduct.Ordercode.GetOptionByReference("02", "02").CurrentSignature.SignaturKey;
                                    var originalLenght = parentProduct.Ordercode.GetOptionByReference("02", "03").CurrentSignature.SignaturKey;

                                    var newSizeValues = GetKSFSMainFilterSize(string.Empty, $"{originalWidth}x{originalHight}x{originalLenght}");

                                    // ACF skips the same results as MFC: null, length 150, or a
                                    // 02/02 value other than 610.
                                    if (newSizeValues == null || newSizeValues.Item3 == "150" || newSizeValues.Item2 != "610")
                                    {
                                        return;
                                    }

                                    childOc.GetOptionByReference("02", "01").SetCurrent(newSizeValues.Item1);
                                    childOc.GetOptionByReference("02", "02").SetCurrent(newSizeValues.Item2);
                                    childOc.GetOptionByReference("02", "03").SetCurrent(newSizeValues.Item3);
                                }
                                catch (Exception ex)
                                {
                                    throw ex;
                                }
                            },
                            SynchronizeProduct = (parentProduct, childProduct) =>
                            {
                                // This is the same velocity split as the filter entries above.
                                var parentIndexOption = parentProduct.Ordercode.GetOptionByReference("02", "04");
                                int parentIndex = parentIndexOption != null ? parentIndexOption.CurrentSignature.GetValue<int>() : 1;

                                if (!parentProduct.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("f5115b36-fd67-46c3-872c-063f26aeb9b1"), out var parentAirVelocity)) // Air velocity (m/s)
                                {
                                    return;
                                }

                                if (!childProduct.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("ba195867-7ccc-4932-0002-000000000001"), out var childOutgoingVelocityRange)) // Fan outgoing velocity range (m/s)
                                {
                                    return;
                                }

                                childOutgoingVelocityRange.Value = parentAirVelocity.Value / parentIndex;
                            },
                            GetQuantityFactor = (parentProduct) => parentProduct.Ordercode.SerieId != 1217 ? 1 : parentProduct.Ordercode.GetOptionByReference("02", "04").CurrentSignature.GetValue<int>()
                        }
}
                });
            }

            if (serieId == 1218 || serieId == 1217)
            {
                // The Pre filter group, for 1217 and 1218 only, has a single MFP entry that is
                // offered when the parent's 01/01 key is PM. Its iterator predicates return false
                // for ePM1 and ePM10 at 01/01, for 55%, 65% and 90% at 01/02, and for MDF, GAL and
                // STA at 01/03.
                definitions.Add(new AccessoryGroupDefinition(Guid.Parse("34960eec-dfa3-4641-b923-580d7e24e592"), "Pre filter", false)
                {
                    Accessories = new List<AccessoryDefinition>()
                    {
                        new AccessoryDefinition(Guid.Parse("24a37a52-690d-477f-a4c8-c83bfd770cf7"), "Without", serieId, 0, String.Empty),
                        new AccessoryDefinition(Guid.Parse("c8dca6c6-442b-4409-b85a-0640f89de2db"), "MFP", serieId, 1239, "MFP")
                        {
                            Conditon = (parentProduct) => parentProduct.Ordercode.GetOptionByReference("01", "01").CurrentSignature.SignaturKey == "PM",
                            GetEnumerator = (parentOc, childOc) => new OCIterator(childOc, new List<OrderCodeOptionReference>()
                            {
                                new OrderCodeOptionReference("01", "01",
                                    s => !new string[] { "ePM1", "ePM10" }.Contains(s.SignaturKey)),
                                new OrderCodeOptionReference("01", "02",
                                    s => !new string[] { "55%", "65%", "90%" }.Contains(s.SignaturKey)),
                                new OrderCodeOptionReference("01", "03",
                                    s => !new string[] { "MDF", "GAL", "STA" }.Contains(s.SignaturKey))
                            }),
                            SynchronizeOrdercode = (parentProduct, childOc) =>
                            {
                                try
                                {
                                    var originalWidth = parentProduct.Ordercode.GetOptionByReference("02", "01").CurrentSignature.SignaturKey;
                                    var originalHight = parentProduct.Ordercode.GetOptionByReference("02", "02").CurrentSignature.SignaturKey;
                                    var originalLenght = parentProduct.Ordercode.GetOptionByReference("02", "03").CurrentSignature.SignaturKey;

                                    // Sizes come from GetKSFSPreFilterSize instead of the
                                    // main-filter lookup, and only a null result is skipped here.
                                    var newSizeValues = GetKSFSPreFilterSize(string.Empty, $"{originalWidth}x{originalHight}x{originalLenght}");

                                    if (newSizeValues == null)
                                    {
                                        return;
                                    }

                                    childOc.GetOptionByReference("02", "01").SetCurrent(newSizeValues.Item1);
                                    childOc.GetOptionByReference("02", "02").SetCurrent(newSizeValues.Item2);
                                    childOc.GetOptionByReference("02", "03").SetCurrent(newSizeValues.Item3);
                                }
                                catch (Exception ex)
                                {
                                    throw ex;
                                }
                            },
                            AdaptOrdercode = (childOc, selectedOc) =>
                            {
                                childOc.GetOptionByReference("03", "01").SetCurrent(selectedOc.GetOptionByReference("03", "01").CurrentSignature.SignaturKey);
                                childOc.GetOptionByReference("07", "01").SetCurrent(selectedOc.GetOptionByReference("07", "01").CurrentSignature.SignaturKey);
                            },
                            SynchronizeProduct = (parentProduct, childProduct) =>
                            {
                                // This is the same velocity split and 1217 quantity rule as the
                                // main filters.
                                var parentIndexOption = parentProduct.Ordercode.GetOptionByReference("02", "04");
                                int parentIndex = parentIndexOption != null ? parentIndexOption.CurrentSignature.GetValue<int>() : 1;

                                if (!parentProduct.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("f5115b36-fd67-46c3-872c-063f26aeb9b1"), out var parentAirVelocity)) // Air velocity (m/s)
                                {
                                    return;
                                }

                                if (!childProduct.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("ba195867-7ccc-4932-0002-000000000001"), out var childOutgoingVelocityRange)) // Fan outgoing velocity range (m/s)
                                {
                                    return;
                                }

                                childOutgoingVelocityRange.Value = parentAirVelocity.Value / parentIndex;
                            },
                            GetQuantityFactor = (parentProduct) => parentProduct.Ordercode.SerieId != 1217 ? 1 : parentProduct.Ordercode.GetOptionByReference("02", "04").CurrentSignature.GetValue<int>()                                                        
                        }
}
                });             
            }

            // The Row_Quantity property decides between Without and a child in each of two groups.
            // Right is offered from 2 rows, and Middle from 3 rows with quantity rows minus 2.
            // Example: 4 rows gives Right plus two Middle units, and 1 row offers only the Without
            // entries. If the property is missing, every condition here is false, the Without
            // entries included.
            if (serieId == 1554)
            {
                definitions.Add(new AccessoryGroupDefinition(Guid.Parse("6582a3af-5ee6-4d28-aa72-e38d52035412"), "Right", true)
                {
                    Accessories = new List<AccessoryDefinition>()
                    {
                        new AccessoryDefinition(Guid.Parse("4c8f9e9e-4dce-4a7e-b91f-44bae50d5faf"), "Without", serieId, 0, String.Empty)
                        {
                            // TryGetValue is evaluated before the comparison, so a missing
                            // property makes the condition false instead of throwing.
                            Conditon = (parentProduct) => parentProduct.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("682664f8-0755-48e7-bb09-8cd896365247"), out var quantityTechnicalProperty) && quantityTechnicalProperty.Value <= 1 // Row_Quantity
                        },
                        new AccessoryDefinition(Guid.Parse("d4834d27-949d-4492-81f6-592944ef455a"), "Right", serieId, 1554, "DR30-2014")
                        {
                            Conditon = (parentProduct) => parentProduct.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("682664f8-0755-48e7-bb09-8cd896365247"), out var quantityTechnicalProperty) && quantityTechnicalProperty.Value > 1, // Row_Quantity
                            SynchronizeOrdercode = (parentProduct, childOc) =>
                            {
                                // All pairings keep the same reference on both sides except the
                                // two diameters, which cross over.
                                SynchronizeChildOption(parentProduct.Ordercode, // Housing version 
                                    new OrderCodeOptionReference("01", "01"),
                                    childOc,
                                    new OrderCodeOptionReference("01", "01"));
                                SynchronizeChildOption(parentProduct.Ordercode,  // Connection element
                                    new OrderCodeOptionReference("01", "02"),
                                    childOc,
                                    new OrderCodeOptionReference("01", "02"));
                                // Parent 02/04 is paired with child 03/04, and parent 03/04 with
                                // child 02/04 just below. The two diameters therefore trade places
                                // between parent and child.
                                SynchronizeChildOption(parentProduct.Ordercode, // Nominal diameter Right
                                    new OrderCodeOptionReference("02", "04"),
                                    childOc,
                                    new OrderCodeOptionReference("03", "04"));
                                SynchronizeChildOption(parentProduct.Ordercode, // Nominal diameter Middle
                                    new OrderCodeOptionReference("03", "04"),
                                    childOc,
                                    new OrderCodeOptionReference("02", "04"));
                                SynchronizeChildOption(parentProduct.Ordercode, // Isolation Thickness (mm) Right
                                    new OrderCodeOptionReference("05", "01"),
                                    childOc,
                                    new OrderCodeOptionReference("05", "01"));
                                SynchronizeChildOption(parentProduct.Ordercode, // Sleeve Thickness (mm) Right
                                    new OrderCodeOptionReference("05", "02"),
                                    childOc,
                                    new OrderCodeOptionReference("05", "02"));
                                SynchronizeChildOption(parentProduct.Ordercode, // Isolation Thickness (mm) Middle
                                    new OrderCodeOptionReference("05", "03"),
                                    childOc,
                                    new OrderCodeOptionReference("05", "03"));
                                SynchronizeChildOption(parentProduct.Ordercode, // Blade Shape Right
                                    new OrderCodeOptionReference("06", "01"),
                                    childOc,
                                    new OrderCodeOptionReference("06", "01"));
                                SynchronizeChildOption(parentProduct.Ordercode,  // Introduction type
                                    new OrderCodeOptionReference("07", "01"),
                                    childOc,
                                    new OrderCodeOptionReference("07", "01"));
                                SynchronizeChildOption(parentProduct.Ordercode,  // flow Right
                                    new OrderCodeOptionReference("07", "02"),
                                    childOc,
                                    new OrderCodeOptionReference("07", "02"));
                                SynchronizeChildOption(parentProduct.Ordercode,  // flow Middle
                                    new OrderCodeOptionReference("07", "03"),
                                    childOc,
                                    new OrderCodeOptionReference("07", "03"));
                                SynchronizeChildOption(parentProduct.Ordercode, // rotational direction Right
                                    new OrderCodeOptionReference("07", "04"),
                                    childOc,
                                    new OrderCodeOptionReference("07", "04"));
                            },
                            SynchronizeProduct = (parentProduct, childProduct) =>
                            {
                                // Right runs SynchronizeInputs only. Middle below also runs
                                // SynchronizeInternals.
                                SynchronizeInputs(parentProduct, childProduct);
                            }
}
                }
            });
                // Middle repeats Right with the thresholds shifted by one: Without at 2 rows or
                // fewer, the child above 2. Its quantity casts the row value to int, dropping any
                // fraction, before subtracting 2, so 5 rows give 3.
                definitions.Add(new AccessoryGroupDefinition(Guid.Parse("4e59353c-fdc5-4039-830d-aac04a556f0d"), "Middle", true)
                {
                    Accessories = new List<AccessoryDefinition>()
                    {
                        new AccessoryDefinition(Guid.Parse("a1f4d38f-512a-4ccc-be75-018562666afb"), "Without", serieId, 0, String.Empty)
                        {
                            Conditon = (parentProduct) => parentProduct.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("682664f8-0755-48e7-bb09-8cd896365247"), out var quantityTechnicalProperty) && quantityTechnicalProperty.Value <= 2 // Row_Quantity
                        },
                        new AccessoryDefinition(Guid.Parse("8765d1df-46d5-4dbe-9623-0cf9eebaa7bf"), "Middle", serieId, 1554, "DR30-2014")
                        {
                            Conditon = (parentProduct) => parentProduct.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("682664f8-0755-48e7-bb09-8cd896365247"), out var quantityTechnicalProperty) && quantityTechnicalProperty.Value > 2, // Row_Quantity
                            SynchronizeOrdercode = (parentProduct, childOc) =>
                            {
                                SynchronizeChildOption(parentProduct.Ordercode, // Housing version 
                                    new OrderCodeOptionReference("01", "01"),
                                    childOc,
                                    new OrderCodeOptionReference("01", "01"));
                                SynchronizeChildOption(parentProduct.Ordercode,  // Connection element
                                    new OrderCodeOptionReference("01", "02"),
                                    childOc,
                                    new OrderCodeOptionReference("01", "02"));
                                // Parent 03/04 is paired twice, with child 02/04 here and with
                                // child 03/04 next, so both child diameters are paired with the
                                // parent's 03/04. In Right, the two diameters are crossed instead.
                                SynchronizeChildOption(parentProduct.Ordercode, // Nominal diameter Middle
                                    new OrderCodeOptionReference("03", "04"),
                                    childOc,
                                    new OrderCodeOptionReference("02", "04"));
                                SynchronizeChildOption(parentProduct.Ordercode, // Nominal diameter Left
                                    new OrderCodeOptionReference("03", "04"),
                                    childOc,
                                    new OrderCodeOptionReference("03", "04"));
                                SynchronizeChildOption(parentProduct.Ordercode, // Isolation Thickness (mm) Right
                                    new OrderCodeOptionReference("05", "01"),
                                    childOc,
                                    new OrderCodeOptionReference("05", "01"));
                                SynchronizeChildOption(parentProduct.Ordercode, // Sleeve Thickness (mm) Right
                                    new OrderCodeOptionReference("05", "02"),
                                    childOc,
                                    new OrderCodeOptionReference("05", "02"));
                                SynchronizeChildOption(parentProduct.Ordercode, // Isolation Thickness (mm) Middle
                                    new OrderCodeOptionReference("05", "03"),
                                    childOc,
                                    new OrderCodeOptionReference("05", "03"));
                                SynchronizeChildOption(parentProduct.Ordercode, // Blade Shape Right
                                    new OrderCodeOptionReference("06", "01"),
                                    childOc,
                                    new OrderCodeOptionReference("06", "01"));
                                SynchronizeChildOption(parentProduct.Ordercode,   // Introduction type
                                    new OrderCodeOptionReference("07", "01"),
                                    childOc,
                                    new OrderCodeOptionReference("07", "01"));
                                SynchronizeChildOption(parentProduct.Ordercode,  // flow Right
                                    new OrderCodeOptionReference("07", "02"),
                                    childOc,
                                    new OrderCodeOptionReference("07", "02"));
                                SynchronizeChildOption(parentProduct.Ordercode,  // flow Middle
                                    new OrderCodeOptionReference("07", "03"),
                                    childOc,
                                    new OrderCodeOptionReference("07", "03"));
                                SynchronizeChildOption(parentProduct.Ordercode, // rotational direction Right
                                    new OrderCodeOptionReference("07", "04"),
                                    childOc,
                                    new OrderCodeOptionReference("07", "04"));
                            },
                            SynchronizeProduct = (parentProduct, childProduct) =>
                            {
                                // SynchronizeInternals runs after SynchronizeInputs, so it sees
                                // the child with its inputs already synchronized.
                                SynchronizeInputs(parentProduct, childProduct);
                                SynchronizeInternals(parentProduct, childProduct);
                            },
                            GetQuantityFactor = (parentProduct) => (int)parentProduct.TechnicalPropertiesByIdDict[Guid.Parse("682664f8-0755-48e7-bb09-8cd896365247")].Value - 2
                        }                

                }
            });
            }
            // For series 1655, DG is always offered and pairs parent 03/01 and 03/02 with the same
            // child references.
            if (serieId == 1655)
            {
                definitions.Add(new AccessoryGroupDefinition(Guid.Parse("5B0A95C1-FC8D-45D9-9681-257E24E081B6"), "Installation subframe", true)
                {
                    Accessories = new List<AccessoryDefinition>()
                    {
                        new AccessoryDefinition(Guid.Parse("CBEF2077-FDFD-4C48-92D3-7B09371856CC"), "Without", serieId, 0, String.Empty),
                        new AccessoryDefinition(Guid.Parse("81D0BD47-BBF3-4E09-80EE-A4BCF34A653F"), "DG", serieId, 1694, "DG")
                        {
                            Conditon = (parentProduct) => true,
                            SynchronizeOrdercode = (parentProduct, childOc) =>
                            {
                                SynchronizeChildOption(parentProduct.Ordercode,
                                    new OrderCodeOptionReference("03", "01"),
                                    childOc,
                                    new OrderCodeOptionReference("03", "01"));
                                SynchronizeChildOption(parentProduct.Ordercode,
                                    new OrderCodeOptionReference("03", "02"),
                                    childOc,
                                    new OrderCodeOptionReference("03", "02"));
                            }
                        }
}
                });
            }
            // This group reuses the TX/TS Silencer group Guid, and some of its entry Guids. 1677
            // is in neither txParentIds nor tsParentIds, so that Guid reaches the final Add only
            // once per call. Adding 1677 to either list would make that Add throw.
            if (serieId == 1677)
            {
                // Entries are chosen by substring tests on the parent's whole presentation: Q for
                // four KP-Q valves, RZ for six KP-RZ valves and BE for four BE-C valves. The tests
                // do not exclude each other, so a presentation containing both RZ and BE offers
                // ten valve entries.
                definitions.Add(new AccessoryGroupDefinition(Guid.Parse("3bda66f8-39b6-4503-85bd-e841615e1ea9"), "Valves", false)
                {
                    Accessories = new List<AccessoryDefinition>()
                    {
                        new AccessoryDefinition(Guid.Parse("b9f41548-d2ec-485c-888b-2d5504574732"), "Without", serieId, 0, String.Empty),
                        new AccessoryDefinition(Guid.Parse("5f1969da-d298-4ca5-a7cf-34a5168ed2b0"), "Valves", serieId, 1678, "Q1")
                        {
                            Conditon = (parentProduct) => parentProduct.Ordercode.CurrentPresentation.Contains("Q"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("KP-Q-30-210"); }
                        },
                        new AccessoryDefinition(Guid.Parse("98d9c447-8d2e-4deb-89b7-981c1787fdc6"), "Valves", serieId, 1678, "Q2")
                        {
                            Conditon = (parentProduct) => parentProduct.Ordercode.CurrentPresentation.Contains("Q"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("KP-Q-150-700"); }
                        },
                        new AccessoryDefinition(Guid.Parse("0d2db5ce-e846-44b2-9461-d2b486264391"), "Valves", serieId, 1678, "Q3")
                        {
                            Conditon = (parentProduct) => parentProduct.Ordercode.CurrentPresentation.Contains("Q"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("KP-Q-200-1300"); }
                        },
                        new AccessoryDefinition(Guid.Parse("8bf0c65f-fecb-4f9a-9cf5-712b26dc7a31"), "Valves", serieId, 1678, "Q4")
                        {
                            Conditon = (parentProduct) => parentProduct.Ordercode.CurrentPresentation.Contains("Q"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("KP-Q-250-1800"); }
                        },
                        new AccessoryDefinition(Guid.Parse("7a904b4b-00b5-4797-ae8f-f8c701dcf02a"), "Valves", serieId, 1678, "RZ1")
                        {
                            Conditon = (parentProduct) => parentProduct.Ordercode.CurrentPresentation.Contains("RZ"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("KP-RZ-15-02"); }
                        },
                        new AccessoryDefinition(Guid.Parse("f2c44f68-7740-4d74-aec5-13cf46eb8b1b"), "Valves", serieId, 1678, "RZ2")
                        {
                            Conditon = (parentProduct) => parentProduct.Ordercode.CurrentPresentation.Contains("RZ"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("KP-RZ-15-04"); }
                        },
                        new AccessoryDefinition(Guid.Parse("fb26520d-0763-4050-812a-db2304aaae38"), "Valves", serieId, 1678, "RZ3")
                        {
                            Conditon = (parentProduct) => parentProduct.Ordercode.CurrentPresentation.Contains("RZ"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("KP-RZ-15-06"); }
                        },
                        new AccessoryDefinition(Guid.Parse("6698cde5-6da6-4f99-833d-b09ac6902d50"), "Valves", serieId, 1678, "RZ4")
                        {
                            Conditon = (parentProduct) => parentProduct.Ordercode.CurrentPresentation.Contains("RZ"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("KP-RZ-15-10"); }
                        },
                        new AccessoryDefinition(Guid.Parse("238a2cb3-aceb-439d-a789-a6ce7672ce6a"), "Valves", serieId, 1678, "RZ5")
                        {
                            Conditon = (parentProduct) => parentProduct.Ordercode.CurrentPresentation.Contains("RZ"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("KP-RZ-15-25"); }
                        },
                        new AccessoryDefinition(Guid.Parse("cbf53513-51da-4dd1-96f6-d7b1201bf614"), "Valves", serieId, 1678, "RZ6")
                        {
                            Conditon = (parentProduct) => parentProduct.Ordercode.CurrentPresentation.Contains("RZ"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("KP-RZ-20-40"); }
                        },
                        new AccessoryDefinition(Guid.Parse("48b0f84e-912b-4aa2-8cb3-f036e8388549"), "Valves", serieId, 1678, "BE-C21")
                        {
                            Conditon = (parentProduct) => parentProduct.Ordercode.CurrentPresentation.Contains("BE"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("BE-C2-15"); }
                        },
                        new AccessoryDefinition(Guid.Parse("7ca3e240-da2a-4776-806d-94f6ca7de7d3"), "Valves", serieId, 1678, "BE-C22")
                        {
                            Conditon = (parentProduct) => parentProduct.Ordercode.CurrentPresentation.Contains("BE"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("BE-C2-20"); }
                        },
                        new AccessoryDefinition(Guid.Parse("14fe8ebe-9609-4a4a-8473-3822e0c7b6d2"), "Valves", serieId, 1678, "BE-C41")
                        {
                            Conditon = (parentProduct) => parentProduct.Ordercode.CurrentPresentation.Contains("BE"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("BE-C4-15"); }
                        },
                        new AccessoryDefinition(Guid.Parse("71e56d64-7e5c-45f1-8f11-2090e0845958"), "Valves", serieId, 1678, "BE-C42")
                        {
                            Conditon = (parentProduct) => parentProduct.Ordercode.CurrentPresentation.Contains("BE"),
                            SynchronizeOrdercode = (parentProduct, childOc) => { childOc.GetOptionByReference("01", "01").SetCurrent("BE-C4-20"); }
                        }
}
                });
            }
            // The list is turned into a dictionary keyed by AccessoryGroupDefinition.Id.
            // Dictionary.Add throws ArgumentException when two added groups share an Id, so every
            // block that can fire for one serieId must use a distinct group Guid.
            Dictionary<Guid, AccessoryGroupDefinition> returnDefinitions = new Dictionary<Guid, AccessoryGroupDefinition>();
            foreach (var definition in definitions)
            {
                returnDefinitions.Add(definition.Id, definition);
            }

            // The dictionary holds the same group and entry objects built above, each carrying the
            // closures over this call's serieId and id lists.
            return returnDefinitions;
        }
        #endregion
    }
}
