/*
 * Holds a fixed, in-memory catalogue of accessory groups keyed by group id, each stored as a
 * factory that takes a serie id and builds a fresh AccessoryGroupDefinition with its
 * AccessoryDefinition entries. Each entry may carry delegates: Conditon decides from the parent
 * product whether the accessory is offered, SynchronizeOrdercode writes parent-derived keys into
 * the child order code, AdaptOrdercode copies keys from another order code, and SynchronizeProduct
 * sets the child's strategy and technical property values. GetAccessoryGroupDefinition is the only
 * public method and hands out those factories. Private static helpers below test option keys, copy
 * options, copy inputs while calculation is paused, prepare sub-products and resolve the country.
 */
using System;
using System.Collections.Generic;
using System.Collections.Immutable;
using System.Linq;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Common.Enums;
using CYSADEX.Core;
using CYSADEX.Core.CrossPlatform.Transporters;
using CYSADEX.Core.CYSADEXGlobalization;
using CYSADEX.Core.Model.Enumeration;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using CYSADEX.Core.ProductData;
using CYSADEX.Core.Service;
using CYSADEX.Data.Product.Models;

namespace CYSADEX.Business.Product.Accessories.Repositories
{
	/// <summary>
	/// Implements IAccessoryGroupDefinitionsRepository over a static table, so every instance reads
	/// the same catalogue and holds no state of its own.
	/// </summary>
	public class AccessoryGroupDefinitionsRepository : IAccessoryGroupDefinitionsRepository
	{
		/// <summary>
		/// Id of the technical property that silencer and filter accessories read from the parent
		/// product and write to the child in SynchronizeProduct. Most entries index it directly, TX
		/// falls back in a catch, and CAK first checks that the parent has it.
		/// </summary>
		public static Guid TECHNICAL_PROP_VOLUME_FLOW_ID = Guid.Parse("ba195867-7ccc-4932-0002-000000000001");

		/// <summary>
		/// Maps each group id to a factory whose key equals the id passed to the
		/// AccessoryGroupDefinition it builds, so both must be kept identical when a group is
		/// added. Because the values are lambdas, every call creates new group and accessory
		/// objects, and the inner delegates capture that call's serieId, which several Conditon
		/// delegates test instead of the parent's order code. The first four factories ignore their
		/// argument and pass fixed numbers in the constructor position where later entries pass
		/// serieId.
		/// </summary>
		private static readonly ImmutableDictionary<Guid, Func<int, AccessoryGroupDefinition>> _knownDefinitions =
			ImmutableDictionary.ToImmutableDictionary(new Dictionary<Guid, Func<int, AccessoryGroupDefinition>>
			{
				{
					Guid.Parse("4ae7a8cc-0103-4102-bb0f-cb1b11885bb9"),
					seriesId => new AccessoryGroupDefinition(Guid.Parse("4ae7a8cc-0103-4102-bb0f-cb1b11885bb9"),
						"Supply air", true)
					{
						Accessories = new List<AccessoryDefinition>
						{
							new AccessoryDefinition(Guid.Parse("a9d88f0b-1a60-4b93-a4b7-e5323c09b56d"), "VFL",
								1770,
								1256, "VFL"),
							new AccessoryDefinition(Guid.Parse("ae0b7592-90e1-459b-ba50-f12ae666c8b8"), "VFL",
								1770,
								1256, "VFL")
						}
					}
				},
				{
					Guid.Parse("1fbae409-9b83-4d89-9c7c-fbc0600d6a9b"),
					seriesId => new AccessoryGroupDefinition(Guid.Parse("1fbae409-9b83-4d89-9c7c-fbc0600d6a9b"),
						"Exhaust air", true)
					{
						Accessories = new List<AccessoryDefinition>
						{
							new AccessoryDefinition(Guid.Parse("a9d88f0b-1a60-4b93-a4b7-e5323c09b56d"), "VFL",
								1770,
								1256, "VFL"),
							new AccessoryDefinition(Guid.Parse("ae0b7592-90e1-459b-ba50-f12ae666c8b8"), "VFL",
								1770,
								1256, "VFL")
						}
					}
				},
				{
					Guid.Parse("afe1195f-d19e-4c19-baba-3d2e57ff9e60"),
					seriesId => new AccessoryGroupDefinition(Guid.Parse("afe1195f-d19e-4c19-baba-3d2e57ff9e60"),
						"Blanking plates", true)
					{
						Accessories = new List<AccessoryDefinition>
						{
							new AccessoryDefinition(Guid.Parse("1fb80db6-379c-45d9-bf43-59c5d65e3be6"), "Without",
								950, 0, string.Empty),
							new AccessoryDefinition(Guid.Parse("dc63243f-b8fd-46be-9382-2f7f8084d2a6"),
								"1 Blanking plate", 950, 1271, "DLQL-AB")
							{
								Conditon = parentProduct => CheckParentOptionKeySelected(parentProduct.Ordercode,
									new OrderCodeOptionReference("01", "02"), "Z")
							},
							new AccessoryDefinition(Guid.Parse("d51849e8-17d4-4779-81c9-55ba241fa358"),
								"2 Blanking plates", 950, 1271, "DLQL-AB")
							{
								Conditon = parentProduct => CheckParentOptionKeySelected(parentProduct.Ordercode,
									new OrderCodeOptionReference("01", "02"), "Z")
							},
							new AccessoryDefinition(Guid.Parse("47d9b552-a37b-4b0f-a8a5-99f56806e1f2"),
								"3 Blanking plates", 950, 1271, "DLQL-AB")
							{
								Conditon = parentProduct => CheckParentOptionKeySelected(parentProduct.Ordercode,
									new OrderCodeOptionReference("01", "02"), "Z")
							}
						}
					}
				},
				{
					Guid.Parse("7662b274-9f63-4e3a-989f-5246e4816f62"),
					seriesId => new AccessoryGroupDefinition(Guid.Parse("7662b274-9f63-4e3a-989f-5246e4816f62"),
						"Airdiffuser", true)
					{
						Accessories = new List<AccessoryDefinition>
						{
							new AccessoryDefinition(Guid.Parse("470bd0a7-6a16-4265-906e-eb5668982107"), "Without",
								1602, 0, string.Empty),
							new AccessoryDefinition(Guid.Parse("378eaf85-ab8b-416d-b93d-ddc275e1e245"), "FD", 1602,
								937, "FD")
							{
								SynchronizeProduct = (parentProduct, childProduct) =>
								{
									// The FD child strategy is chosen from the parent's StrategyId
									// through four fixed pairs: a parent on the first id listed
									// gets the child id on the next line, and so on. Any other
									// parent strategy throws InvalidOperationException, so
									// SynchronizeInputs below is not reached and no inputs are
									// copied.
									if (parentProduct.StrategyId == Guid.Parse("e6d021f6-adc7-4ddb-9b37-d13b09e423b7"))
										childProduct.StrategyId = Guid.Parse("bf732dde-900e-47b0-81a7-a7a42f7ed16f");
									else if (parentProduct.StrategyId ==
											 Guid.Parse("cbfc0be4-c91e-44b6-92f3-906b6631aa3a"))
										childProduct.StrategyId = Guid.Parse("56cfa249-dfe7-47b4-9e99-4a7620dfa579");
									else if (parentProduct.StrategyId ==
											 Guid.Parse("e68142e6-0c58-409b-b78c-e6f0c0cd4a40"))
										childProduct.StrategyId = Guid.Parse("b2aa241a-7960-46c0-9672-604129eeb0e2");
									else if (parentProduct.StrategyId ==
											 Guid.Parse("35d84816-dac6-4d3a-8f7c-9d1dd20ad8c3"))
										childProduct.StrategyId = Guid.Parse("4715a1ab-d721-4fb3-8b58-cd70b5782ae1");
									else
										throw new InvalidOperationException();

									// Runs only after the child strategy is set, copying the
									// parent's Input and InputFilter technical properties into the
									// child with calculation paused.
									SynchronizeInputs(parentProduct, childProduct);
								}
							},
							new AccessoryDefinition(Guid.Parse("7ae7c044-b4b4-48c7-996c-cc076fc44b04"), "TDF", 1602,
								941, "TDF")
							{
								SynchronizeProduct = (parentProduct, childProduct) =>
								{
									// TDF uses the same four parent-to-child strategy pairs as FD;
									// the two chains are separate copies, so a change to one does
									// not reach the other.
									if (parentProduct.StrategyId == Guid.Parse("e6d021f6-adc7-4ddb-9b37-d13b09e423b7"))
										childProduct.StrategyId = Guid.Parse("bf732dde-900e-47b0-81a7-a7a42f7ed16f");
									else if (parentProduct.StrategyId ==
											 Guid.Parse("cbfc0be4-c91e-44b6-92f3-906b6631aa3a"))
										childProduct.StrategyId = Guid.Parse("56cfa249-dfe7-47b4-9e99-4a7620dfa579");
									else if (parentProduct.StrategyId ==
											 Guid.Parse("e68142e6-0c58-409b-b78c-e6f0c0cd4a40"))
										childProduct.StrategyId = Guid.Parse("b2aa241a-7960-46c0-9672-604129eeb0e2");
									else if (parentProduct.StrategyId ==
											 Guid.Parse("35d84816-dac6-4d3a-8f7c-9d1dd20ad8c3"))
										childProduct.StrategyId = Guid.Parse("4715a1ab-d721-4fb3-8b58-cd70b5782ae1");
									else
										throw new InvalidOperationException();

									// As for FD, reached only when one of the four parent
									// strategies matched.
									SynchronizeInputs(parentProduct, childProduct);
								}
							},
							new AccessoryDefinition(Guid.Parse("01a5f822-9a90-4c7a-90b7-b7ea3ba0066d"), "DLQ", 1602,
								977, "DLQ")
							{
								SynchronizeProduct = (parentProduct, childProduct) =>
								{
									// DLQ tests the same four parent strategy ids as FD and TDF
									// but assigns a different set of child ids; an unmatched
									// parent throws InvalidOperationException before any inputs
									// are copied.
									if (parentProduct.StrategyId == Guid.Parse("e6d021f6-adc7-4ddb-9b37-d13b09e423b7"))
										childProduct.StrategyId = Guid.Parse("82b68e61-8bed-4215-ae62-e071a032ef48");
									else if (parentProduct.StrategyId ==
											 Guid.Parse("cbfc0be4-c91e-44b6-92f3-906b6631aa3a"))
										childProduct.StrategyId = Guid.Parse("3a2a3280-addb-414b-bc25-0ce0f43cb095");
									else if (parentProduct.StrategyId ==
											 Guid.Parse("e68142e6-0c58-409b-b78c-e6f0c0cd4a40"))
										childProduct.StrategyId = Guid.Parse("bf16e795-45a2-4e55-ac8a-a738c3ca1258");
									else if (parentProduct.StrategyId ==
											 Guid.Parse("35d84816-dac6-4d3a-8f7c-9d1dd20ad8c3"))
										childProduct.StrategyId = Guid.Parse("54b19719-4e11-41d8-9729-3c35f08071bc");
									else
										throw new InvalidOperationException();

									// Input copy follows the strategy assignment, as in the other
									// air diffuser entries.
									SynchronizeInputs(parentProduct, childProduct);
								}
							},
							new AccessoryDefinition(Guid.Parse("4ed898e0-29fa-4b81-8933-3ce74550a3c0"), "ADLQ", 1602,
								979, "ADLQ")
							{
								SynchronizeProduct = (parentProduct, childProduct) =>
								{
									// ADLQ repeats the DLQ pairs exactly, as an independent copy
									// of the chain.
									if (parentProduct.StrategyId == Guid.Parse("e6d021f6-adc7-4ddb-9b37-d13b09e423b7"))
										childProduct.StrategyId = Guid.Parse("82b68e61-8bed-4215-ae62-e071a032ef48");
									else if (parentProduct.StrategyId ==
											 Guid.Parse("cbfc0be4-c91e-44b6-92f3-906b6631aa3a"))
										childProduct.StrategyId = Guid.Parse("3a2a3280-addb-414b-bc25-0ce0f43cb095");
									else if (parentProduct.StrategyId ==
											 Guid.Parse("e68142e6-0c58-409b-b78c-e6f0c0cd4a40"))
										childProduct.StrategyId = Guid.Parse("bf16e795-45a2-4e55-ac8a-a738c3ca1258");
									else if (parentProduct.StrategyId ==
											 Guid.Parse("35d84816-dac6-4d3a-8f7c-9d1dd20ad8c3"))
										childProduct.StrategyId = Guid.Parse("54b19719-4e11-41d8-9729-3c35f08071bc");
									else
										throw new InvalidOperationException();

									// Same input copy step as DLQ.
									SynchronizeInputs(parentProduct, childProduct);
								}
							}
						}
					}
				},
				{
					Guid.Parse("8dc855ea-3c5f-427a-b4e8-c4efe4a6bce7"),
					serieId =>
						new AccessoryGroupDefinition(Guid.Parse("8dc855ea-3c5f-427a-b4e8-c4efe4a6bce7"),
							"JALLEDOR", true)
						{
							Accessories = new List<AccessoryDefinition>
							{
								new AccessoryDefinition(Guid.Parse("c820bf33-aad2-4b05-ae34-7da5b19beca6"),
									"AS-EM (ZA07)",
									serieId, 869, "ELNOLOR-AS-MOD")
								{
									// Each module in this group is offered only when parent option
									// 06/01 carries one of the listed keys, compared exactly and
									// case-sensitively; a parent with ZA07_BFL there offers this
									// first entry, and a parent without option 06/01 offers none
									// of them. No entry in this group has a Without choice or any
									// synchronization delegate.
									Conditon = parentProduct => CheckParentOptionKeySelected(parentProduct.Ordercode,
										new OrderCodeOptionReference("06", "01"),
										"ZA07", "ZA07B", "ZA07_BF", "ZA07_BFL", "ZA07_BFN")
								},
								new AccessoryDefinition(Guid.Parse("f3e41440-7833-4b1e-bcc2-078295fdcba8"),
									"AS-EM (ZA12)",
									serieId, 869, "ELNOLOR-AS-MOD")
								{
									Conditon = parentProduct => CheckParentOptionKeySelected(parentProduct.Ordercode,
										new OrderCodeOptionReference("06", "01"),
										"ZA12", "ZA12_BF", "ZA12_BFL", "ZA12_BFN")
								},
								new AccessoryDefinition(Guid.Parse("a2d6356c-1388-46a0-b32f-31f36d6d7a59"),
									"LON-WA1/B3 (ZL09)",
									serieId, 872, "LON-MOD")
								{
									Conditon = parentProduct => CheckParentOptionKeySelected(parentProduct.Ordercode,
										new OrderCodeOptionReference("06", "01"),
										"ZL09", "ZL09B", "ZL09_BF", "ZL09_BFL", "ZL09_BFN")
								},
								new AccessoryDefinition(Guid.Parse("d05af532-d692-460b-b634-c88bc9bc96b3"),
									"LON-WA1/B3-AD (ZL10)", serieId, 872, "LON-MOD")
								{
									Conditon = parentProduct => CheckParentOptionKeySelected(parentProduct.Ordercode,
										new OrderCodeOptionReference("06", "01"),
										"ZL10", "ZL10B", "ZL10_BF", "ZL10_BFL", "ZL10_BFN")
								},
								new AccessoryDefinition(Guid.Parse("e1441fae-58e0-4a2b-8c08-11cb930072d7"),
									"LON-WA1/B3-AD230 (ZL11)", serieId, 872, "LON-MOD")
								{
									Conditon = parentProduct => CheckParentOptionKeySelected(parentProduct.Ordercode,
										new OrderCodeOptionReference("06", "01"),
										"ZL11", "ZL11B", "ZL11_BF", "ZL11_BFL", "ZL11_BFN")
								},
								new AccessoryDefinition(Guid.Parse("f86ff04b-4186-4da7-ba3e-c0f0aa8d9b49"),
									"MB-BAC-WA1/2 (ZB01)", serieId, 872, "LON-MOD")
								{
									Conditon = parentProduct => CheckParentOptionKeySelected(parentProduct.Ordercode,
										new OrderCodeOptionReference("06", "01"),
										"ZB01", "ZB01B")
								},
								new AccessoryDefinition(Guid.Parse("21d44477-23da-4100-8c8f-d9920cb73d03"),
									"ELNOLOR-LINKBOX (ZA14)", serieId, 873, "ELNOLOR-EC")
								{
									Conditon = parentProduct => CheckParentOptionKeySelected(parentProduct.Ordercode,
										new OrderCodeOptionReference("06", "01"),
										"ZA14", "ZA14B")
								}
							}
						}
				},
				{
					Guid.Parse("86528aef-c50e-42ab-8873-77134bb16a94"),
					serieId =>
						new AccessoryGroupDefinition(Guid.Parse("86528aef-c50e-42ab-8873-77134bb16a94"),
							"JALLEDOR", true)
						{
							Accessories = new List<AccessoryDefinition>
							{
								new AccessoryDefinition(Guid.Parse("9fc349f7-9b43-42ed-8d41-3fb26f00d326"),
									"AS-EM (B24A)",
									serieId, 869, "ELNOLOR-AS-MOD")
								{
									// Same pattern as the group above but reading option 05/01
									// with one key per entry; B24A, B24AS and B24AM are matched
									// exactly, so at most one of the three is offered for a given
									// parent.
									Conditon = parentProduct => CheckParentOptionKeySelected(parentProduct.Ordercode,
										new OrderCodeOptionReference("05", "01"),
										"B24A")
								},
								new AccessoryDefinition(Guid.Parse("fb582831-0b97-475d-8c3d-ba8beac2c479"),
									"AS-EM/SIL2 (B24AS)",
									serieId, 869, "ELNOLOR-AS-MOD")
								{
									Conditon = parentProduct => CheckParentOptionKeySelected(parentProduct.Ordercode,
										new OrderCodeOptionReference("05", "01"),
										"B24AS")
								},
								new AccessoryDefinition(Guid.Parse("f7d936f6-297c-4592-bc24-8237de9fdb33"),
									"AS-EM/M (B24AM)",
									serieId, 869, "ELNOLOR-AS-MOD")
								{
									Conditon = parentProduct => CheckParentOptionKeySelected(parentProduct.Ordercode,
										new OrderCodeOptionReference("05", "01"),
										"B24AM")
								}
							}
						}
				},
				{
					Guid.Parse("e722f547-f8ee-47d6-9646-0df5b3fc609b"),
					serieId =>
						new AccessoryGroupDefinition(Guid.Parse("e722f547-f8ee-47d6-9646-0df5b3fc609b"),
							"Control panels", true)
						{
							Accessories = new List<AccessoryDefinition>
							{
								new AccessoryDefinition(Guid.Parse("679f242a-f446-4df2-9ed8-7cc8aa014652"),
									"Without", serieId, 0, string.Empty),
								new AccessoryDefinition(Guid.Parse("1e1c60b7-7df2-4d60-b832-dc7fbcf70ef6"),
									"BE-SEG-02", serieId,
									200, "BE-Lab")
								{
									Conditon = parentProduct =>
										parentProduct.Ordercode.GetOptionByReference("12", "05")
											.CurrentSignature.SignaturKey.StartsWith("FH-"),
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// BE-SEG-02 is offered when the current key of parent
										// option 12/05 starts with FH-; this writes the same name
										// as the child's 01/01 key. Its Conditon reads 12/05
										// directly rather than through
										// CheckParentOptionKeySelected, so it relies on the parent
										// having that option.
										childOc.GetOptionByReference("01", "01").SetCurrent("BE-SEG-02");
									}
								},
								new AccessoryDefinition(Guid.Parse("c1fbae36-3ae4-402f-95de-26ff89b8a46e"),
									"BE-SEG-03", serieId,
									200, "BE-Lab")
								{
									Conditon = parentProduct => CheckParentOptionKeySelected(parentProduct.Ordercode,
											new OrderCodeOptionReference("07", "01"), "LabRmf", "ClrRmf") &&
										CheckParentOptionKeySelected(parentProduct.Ordercode,
											new OrderCodeOptionReference("12", "01"), "RE", "RS"),
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// BE-SEG-03 needs both tests to pass: 07/01 in {LabRmf,
										// ClrRmf} and 12/01 in {RE, RS}. LabRmf with RS qualifies;
										// LabRmf with PC does not.
										childOc.GetOptionByReference("01", "01").SetCurrent("BE-SEG-03");
									}
								},
								new AccessoryDefinition(Guid.Parse("ea9c6654-e0fb-4590-9af9-1f71a1c9aaa9"),
									"CP_Touch_4_3", serieId,
									200, "BE-Lab")
								{
									Conditon = parentProduct => parentProduct.Ordercode
																	.GetOptionByReference("12", "05")
																	.CurrentSignature.SignaturKey.StartsWith("FH-") ||
																CheckParentOptionKeySelected(
																	parentProduct.Ordercode,
																	new OrderCodeOptionReference("07", "01"), "LabRmf",
																	"ClrRmf"),
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// CP_Touch_4_3 qualifies on either test, 12/05 starting
										// with FH- or 07/01 in {LabRmf, ClrRmf}; the FH- test runs
										// first and reads 12/05 directly. The key written,
										// CpTouch43, differs from the accessory name.
										childOc.GetOptionByReference("01", "01").SetCurrent("CpTouch43");
									}
								}
							}
						}
				},
				{
					Guid.Parse("5739fa01-d2fa-471b-8b43-eb0d54059439"),
					serieId =>
						new AccessoryGroupDefinition(Guid.Parse("5739fa01-d2fa-471b-8b43-eb0d54059439"),
							"Additional devices", true)
						{
							Accessories = new List<AccessoryDefinition>
							{
								new AccessoryDefinition(Guid.Parse("deedf7d8-71e8-4406-8046-373b120cb02f"),
									"Without", serieId, 0, string.Empty),
								new AccessoryDefinition(Guid.Parse("a574943b-773b-4fff-8e5d-67dc529f6b7b"),
									"BE-ADP-21", serieId,
									200, "BE-Lab")
								{
									Conditon = parentProduct => parentProduct.Accessories != null && parentProduct.AccessorySelection.TryGetValue(Guid.Parse("e722f547-f8ee-47d6-9646-0df5b3fc609b"), out var selectedPanel) &&
																selectedPanel.AccessoryId ==
																Guid.Parse("1e1c60b7-7df2-4d60-b832-dc7fbcf70ef6"),
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// Reached for the device whose Conditon requires the
										// selection stored under the control panel group id to be
										// the BE-SEG-02 accessory id; the device name is written
										// as child key 01/01.
										childOc.GetOptionByReference("01", "01").SetCurrent("BE-ADP-21");
									}
								}
							}
						}
				},
				{
					Guid.Parse("ca63dfdb-37fa-408c-b006-aec5d714e0c0"),
					serieId =>
						new AccessoryGroupDefinition(Guid.Parse("ca63dfdb-37fa-408c-b006-aec5d714e0c0"),
							"Transducer", false)
						{
							Accessories = new List<AccessoryDefinition>
							{
								new AccessoryDefinition(Guid.Parse("1555896e-67d8-470e-894c-9c7ad0bdc93d"),
									"Without",
									serieId, 0, string.Empty)
								{
									// Without is offered unless both hold together: 12/01 is PC
									// and 07/01 is LabRmf or ClrRmf. PC with LabRmf hides it; PC
									// with another 07/01 key, or a missing 12/01 option, keeps it.
									// That same pair of tests is exactly what admits the
									// ExtItemTypeThirdParty entry at the end of this group.
									Conditon = parentProduct =>
										!CheckParentOptionKeySelected(parentProduct.Ordercode,
											new OrderCodeOptionReference("12", "01"), "PC") ||
										!CheckParentOptionKeySelected(parentProduct.Ordercode,
											new OrderCodeOptionReference("07", "01"), "LabRmf", "ClrRmf")
								},
								new AccessoryDefinition(Guid.Parse("a03f3c12-248a-40e6-a0a7-810fabc5249b"), "TBS",
									serieId, 202,
									"SE-Lab")
								{
									Conditon = parentProduct => parentProduct.Ordercode
										.GetOptionByReference("12", "05").CurrentSignature.SignaturKey
										.StartsWith("FH-"),
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// TBS uses the FH- prefix test on parent 12/05 and writes
										// TBS as child key 01/01.
										childOc.GetOptionByReference("01", "01").SetCurrent("TBS");
									}
								},
								new AccessoryDefinition(Guid.Parse("8683d92d-4bb8-44dd-99c7-389c05bd1e10"),
									"PT-DPS 50", serieId,
									202, "SE-Lab")
								{
									Conditon = parentProduct =>
										false,
									SynchronizeOrdercode = (parentProduct, childOc) => { }
								},
								new AccessoryDefinition(Guid.Parse("617217bc-c704-4483-9e7e-60e077d2c508"),
									"PT-DPS 100",
									serieId, 202, "SE-Lab")
								{
									Conditon = parentProduct =>
										false,
									SynchronizeOrdercode = (parentProduct, childOc) => { }
								},
								new AccessoryDefinition(Guid.Parse("6e62a8e5-d8bc-448e-a1d9-681ad014775d"), "PT-699",
									serieId, 202,
									"SE-Lab")
								{
									Conditon = parentProduct => CheckParentOptionKeySelected(
										parentProduct.Ordercode, new OrderCodeOptionReference("12", "01"), "PC"),
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// PT-699, PT-699 LCD, PT-GB604 and PT-GB604-CAL share one
										// Conditon, 12/01 equal to PC, and differ only in the key
										// written here. The two PT-DPS entries above have a
										// Conditon that returns false and an empty synchronizer,
										// so they are never offered.
										childOc.GetOptionByReference("01", "01").SetCurrent("PT-699");
									}
								},
								new AccessoryDefinition(Guid.Parse("aae0a229-049f-49e3-b470-225704266d67"),
									"PT-699 LCD", serieId,
									202, "SE-Lab")
								{
									Conditon =
										parentProduct => CheckParentOptionKeySelected(parentProduct.Ordercode,
											new OrderCodeOptionReference("12", "01"), "PC"),
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// Same PC test as PT-699; the key written contains a
										// space, matching the accessory name.
										childOc.GetOptionByReference("01", "01").SetCurrent("PT-699 LCD");
									}
								},
								new AccessoryDefinition(Guid.Parse("9833a2d2-d387-46fc-b757-fb7235575631"),
									"PT-GB604", serieId,
									202, "SE-Lab")
								{
									Conditon = parentProduct => CheckParentOptionKeySelected(
										parentProduct.Ordercode, new OrderCodeOptionReference("12", "01"), "PC"),
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// Same PC test; writes PT-GB604 as child key 01/01.
										childOc.GetOptionByReference("01", "01").SetCurrent("PT-GB604");
									}
								},
								new AccessoryDefinition(Guid.Parse("c62674bf-abb2-4b60-8034-c66ada1d9542"),
									"PT-GB604-CAL", serieId, 202,
									"SE-Lab")
								{
									Conditon =
										parentProduct => CheckParentOptionKeySelected(parentProduct.Ordercode,
											new OrderCodeOptionReference("12", "01"), "PC"),
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// Same PC test; writes PT-GB604-CAL as child key 01/01.
										childOc.GetOptionByReference("01", "01").SetCurrent("PT-GB604-CAL");
									}
								},
								new AccessoryDefinition(Guid.Parse("DE9C1F12-980C-4DF2-840D-324E469FC689"),
									"ExtItemTypeThirdParty",
									serieId, 202,
									"SE-Lab")
								{
									Conditon = parentProduct => CheckParentOptionKeySelected(
											parentProduct.Ordercode, new OrderCodeOptionReference("12", "01"), "PC") &&
										CheckParentOptionKeySelected(parentProduct.Ordercode,
											new OrderCodeOptionReference("07", "01"), "LabRmf", "ClrRmf"),
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// Offered only when 12/01 is PC and 07/01 is LabRmf or
										// ClrRmf, the exact negation of this group's Without
										// Conditon; writes the literal key shown into child 01/01.
										childOc.GetOptionByReference("01", "01").SetCurrent("dummy");
									}
								}
							}
						}
				},
				{
					Guid.Parse("8a8c9101-40ee-4a61-80c7-b3f0511054fc"),
					serieId =>
						new AccessoryGroupDefinition(Guid.Parse("8a8c9101-40ee-4a61-80c7-b3f0511054fc"),
							"Control panels", false)
						{
							Accessories = new List<AccessoryDefinition>
							{
								new AccessoryDefinition(Guid.Parse("cdbcb99c-e94d-4999-832d-2332a8c27bb5"), "Without",
									serieId,
									0,
									string.Empty),
								new AccessoryDefinition(Guid.Parse("3bf5b2e4-cd1d-47c6-b817-6e98c2ddcb61"),
									"CP_Touch_4_3", serieId,
									200, "CP-Touch 4.3")
								{
									Conditon = parentProduct =>

										CheckParentOptionKeySelected(parentProduct.Ordercode,
											new OrderCodeOptionReference("04", "01"),
											"TUN", "TUNF", "TUS", "TUSD") &&
										CheckParentOptionKeySelected(parentProduct.Ordercode,
											new OrderCodeOptionReference("05", "01"),
											"M", "MVP", "MFP"),
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// Requires 04/01 in {TUN, TUNF, TUS, TUSD} and 05/01 in
										// {M, MVP, MFP}: TUS with MVP qualifies, TUS with SVP does
										// not. The child key CpTouch43 is the same one written by
										// the CP_Touch_4_3 entry in the other control panel group.
										childOc.GetOptionByReference("01", "01").SetCurrent("CpTouch43");
									}
								}
							}
						}
				},
				{
					Guid.Parse("B8FE526B-CAEB-4171-AD1D-EAEAD2F5CF28"),
					serieId =>
					{
						// The only factory written with a block body; it still builds and returns
						// a fresh group on every call like the expression-bodied factories.
						return new AccessoryGroupDefinition(Guid.Parse("B8FE526B-CAEB-4171-AD1D-EAEAD2F5CF28"),
							"Transducer", false)
						{
							Accessories = new List<AccessoryDefinition>
							{
								new AccessoryDefinition(Guid.Parse("6F9AC5CA-358A-4759-8197-6F4BDDB99EDD"),
									"Without",
									serieId, 0, string.Empty)
								{
									// Without is hidden only when all three parent tests pass:
									// 04/01 in {TUN, TUNF, TUS, TUSD}, 12/01 in {PDS, PDE, PRS,
									// PRE} and 05/01 in {MVP, MFP, SVP, SFP}. A missing parent
									// option makes CheckParentOptionKeySelected return false, so
									// Without stays available. When all pass, 12/01 splits the
									// rest: PRS or PRE admits PT-699, PT-699 LCD and the last
									// third-party entry; PDS or PDE admits PT-699-Duct and the
									// first third-party entry.
									Conditon = parentProduct =>
										!CheckParentOptionKeySelected(parentProduct.Ordercode,
											new OrderCodeOptionReference("04", "01"),
											"TUN", "TUNF", "TUS", "TUSD") ||
										!CheckParentOptionKeySelected(parentProduct.Ordercode,
											new OrderCodeOptionReference("12", "01"),
											"PDS", "PDE", "PRS", "PRE") ||
										!CheckParentOptionKeySelected(parentProduct.Ordercode,
											new OrderCodeOptionReference("05", "01"),
											"MVP", "MFP", "SVP", "SFP")
								},
								new AccessoryDefinition(Guid.Parse("6e62a8e5-d8bc-448e-a1d9-681ad014775d"), "PT-699",
									serieId, 202,
									"SE-Lab")
								{
									Conditon = parentProduct => CheckParentOptionKeySelected(parentProduct.Ordercode,
											new OrderCodeOptionReference("04", "01"),
											"TUN", "TUNF", "TUS", "TUSD") &&
										CheckParentOptionKeySelected(parentProduct.Ordercode,
											new OrderCodeOptionReference("12", "01"), "PRS", "PRE") &&
										CheckParentOptionKeySelected(parentProduct.Ordercode,
											new OrderCodeOptionReference("05", "01"),
											"MVP", "MFP", "SVP", "SFP"),
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// PT-699 here needs the 04/01 and 05/01 tests plus 12/01
										// PRS or PRE; it shares its accessory id with the PT-699
										// entry of the other transducer group.
										childOc.GetOptionByReference("01", "01").SetCurrent("PT-699");
									}
								},
								new AccessoryDefinition(Guid.Parse("25165136-E75D-46D9-98B9-4309A31FC369"),
									"PT-699 LCD", serieId,
									202, "SE-Lab")
								{
									Conditon =
										parentProduct => CheckParentOptionKeySelected(parentProduct.Ordercode,
												new OrderCodeOptionReference("04", "01"),
												"TUN", "TUNF", "TUS", "TUSD") &&
											CheckParentOptionKeySelected(parentProduct.Ordercode,
												new OrderCodeOptionReference("12", "01"),
												"PRS", "PRE") &&
											CheckParentOptionKeySelected(parentProduct.Ordercode,
												new OrderCodeOptionReference("05", "01"),
												"MVP", "MFP", "SVP", "SFP"),
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// PT-699 LCD has the same Conditon as PT-699 in this group
										// and differs only in the key written.
										childOc.GetOptionByReference("01", "01").SetCurrent("PT-699 LCD");
									}
								},
								new AccessoryDefinition(Guid.Parse("1383A366-1743-4BC7-8D91-CA64A59A826C"),
									"PT-699-Duct", serieId,
									202, "SE-Lab")
								{
									Conditon = parentProduct => CheckParentOptionKeySelected(parentProduct.Ordercode,
											new OrderCodeOptionReference("04", "01"),
											"TUN", "TUNF", "TUS", "TUSD") &&
										CheckParentOptionKeySelected(parentProduct.Ordercode,
											new OrderCodeOptionReference("12", "01"), "PDS", "PDE") &&
										CheckParentOptionKeySelected(parentProduct.Ordercode,
											new OrderCodeOptionReference("05", "01"),
											"MVP", "MFP", "SVP", "SFP"),
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// PT-699-Duct takes the PDS/PDE branch of 12/01; the other
										// two tests match the PT-699 entries.
										childOc.GetOptionByReference("01", "01").SetCurrent("PT-699-Duct");
									}
								},
								new AccessoryDefinition(Guid.Parse("F7C14AD8-2C15-4DE2-B648-BBCC387723C2"),
									"ExtItemTypeThirdParty",
									serieId, 202,
									"SE-Lab")
								{
									Conditon = parentProduct => CheckParentOptionKeySelected(parentProduct.Ordercode,
											new OrderCodeOptionReference("04", "01"),
											"TUN", "TUNF", "TUS", "TUSD") &&
										CheckParentOptionKeySelected(parentProduct.Ordercode,
											new OrderCodeOptionReference("12", "01"), "PDS", "PDE") &&
										CheckParentOptionKeySelected(parentProduct.Ordercode,
											new OrderCodeOptionReference("05", "01"),
											"MVP", "MFP", "SVP", "SFP"),
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// This third-party entry has the same Conditon as
										// PT-699-Duct and writes the literal key shown into child
										// 01/01.
										childOc.GetOptionByReference("01", "01").SetCurrent("dummy");
									}
								},
								new AccessoryDefinition(Guid.Parse("27183F7F-2916-4C7B-A02D-A395909F40FE"),
									"ExtItemTypeThirdParty",
									serieId, 202,
									"SE-Lab")
								{
									Conditon = parentProduct => CheckParentOptionKeySelected(parentProduct.Ordercode,
											new OrderCodeOptionReference("04", "01"),
											"TUN", "TUNF", "TUS", "TUSD") &&
										CheckParentOptionKeySelected(parentProduct.Ordercode,
											new OrderCodeOptionReference("12", "01"), "PRS", "PRE") &&
										CheckParentOptionKeySelected(parentProduct.Ordercode,
											new OrderCodeOptionReference("05", "01"),
											"MVP", "MFP", "SVP", "SFP"),
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// This third-party entry has the same Conditon as PT-699
										// and writes the same literal key as the previous entry.
										childOc.GetOptionByReference("01", "01").SetCurrent("dummy");
									}
								}
							}
						};
					}
				},
				{
					Guid.Parse("3bda66f8-39b6-4503-85bd-e841615e1ea9"),
					serieId =>
						new AccessoryGroupDefinition(Guid.Parse("3bda66f8-39b6-4503-85bd-e841615e1ea9"), "Silencer",
							false)
						{
							Accessories = new List<AccessoryDefinition>
							{
								new AccessoryDefinition(Guid.Parse("b9f41548-d2ec-485c-888b-2d5504574732"), "Without",
									serieId, 0,
									string.Empty),
								new AccessoryDefinition(Guid.Parse("5f1969da-d298-4ca5-a7cf-34a5168ed2b0"), "TX",
									serieId, 1289,
									"TX")
								{
									Conditon = parentProduct =>
										new List<int> {1255, 1327, 1284, 1325, 1499, 1500, 1750}.Contains(parentProduct.Ordercode.SerieId) &&
										!CheckParentOptionKeySelected(parentProduct.Ordercode,
											new OrderCodeOptionReference("01", "02"),
											"P1", "A2"),
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// TX tests the parent order code's own SerieId against a
										// fixed list (1255 qualifies, 1287 belongs to TS instead)
										// and excludes parents whose 01/02 key is P1 or A2. These
										// calls copy parent 02/01 and 02/02 to the same positions
										// in the child.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("02", "01"),
											childOc,
											new OrderCodeOptionReference("02", "01"));

										// Second copy; like the first it needs option 02/02 on
										// both order codes.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("02", "02"),
											childOc,
											new OrderCodeOptionReference("02", "02"));
									},
									SynchronizeProduct = (parentProduct, childProduct) =>
									{
										// Any exception in this block, whether the parent lacks
										// the property or the child write fails, falls to the
										// catch, which writes the same property from the parent
										// order code instead.
										try
										{
											// Direct indexing of the parent's property, unguarded
											// by ContainsKey.
											var tp = parentProduct.TechnicalPropertiesByIdDict[
												TECHNICAL_PROP_VOLUME_FLOW_ID];
											// Overwrites only the Value; the child must already
											// hold a property under this id.
											childProduct.TechnicalPropertiesByIdDict[
													TECHNICAL_PROP_VOLUME_FLOW_ID]
												.Value = tp.Value;
										}
										catch
										{
											// Fallback reads part 08 option 02 of the parent order
											// code as a double and writes it under a literal id
											// equal to TECHNICAL_PROP_VOLUME_FLOW_ID. An exception
											// thrown here is not caught.
											childProduct.TechnicalPropertiesByIdDict[
												Guid.Parse(
													"ba195867-7ccc-4932-0002-000000000001")]
												.Value = parentProduct.Ordercode.GetPart("08")
												.GetOption("02").CurrentSignature.GetValue<double>();
										}
									}
								},
								new AccessoryDefinition(Guid.Parse("6f8c8d0f-1542-462c-a103-7ae14ff5b26f"), "TS",
									serieId, 1290,
									"TS")
								{
									Conditon = parentProduct =>
										new List<int>
												{1287, 1321, 1328, 1329, 1501, 1502, 1503, 1505, 1366}
											.Contains(parentProduct.Ordercode.SerieId) &&
										!CheckParentOptionKeySelected(parentProduct.Ordercode,
											new OrderCodeOptionReference("01", "02"),
											"P1", "A2"),
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("02", "01"),
											childOc,
											new OrderCodeOptionReference("02", "01"));
									},
									SynchronizeProduct = (parentProduct, childProduct) =>
									{
										// TS, like most entries below, reads the parent property
										// with no fallback, so the parent is expected to carry it.
										// Its Conditon uses a different serie list from TX with
										// the same P1/A2 exclusion, and only 02/01 is copied to
										// the child order code.
										var tp = parentProduct.TechnicalPropertiesByIdDict[
											TECHNICAL_PROP_VOLUME_FLOW_ID];
										// Same Value copy as the other silencer entries.
										childProduct.TechnicalPropertiesByIdDict[TECHNICAL_PROP_VOLUME_FLOW_ID]
											.Value =
											tp.Value;
									}
								}
							}
						}
				},
				{
					Guid.Parse("df7a25ae-432c-4b18-823f-da43720489d8"),
					serieId =>
						new AccessoryGroupDefinition(Guid.Parse("df7a25ae-432c-4b18-823f-da43720489d8"), "Silencer",
							false)
						{
							Accessories = new List<AccessoryDefinition>
							{
								new AccessoryDefinition(Guid.Parse("8c7acfe4-b7c1-4392-993c-c9233d8df320"), "Without",
									serieId, 0,
									string.Empty),
								new AccessoryDefinition(Guid.Parse("c258f2ac-27d7-466c-bf4e-40fffa938716"), "CAH",
									serieId, 1727,
									"CAH")
								{
									Conditon = parentProduct =>
									{
										// Tests the serieId captured by the factory, not the
										// parent's order code, so the answer depends on which
										// serie the group was built for; 1330 qualifies, 1255 does
										// not.
										if (!new List<int>
												{1254, 1257, 1286, 1253, 1324, 1330, 1365, 1473}
											.Contains(serieId))
											return false;

										// Uses the product's country, else the global settings
										// country, and throws ProductCalculationException when
										// neither is set.
										var country =
											GetCountryWithFallback(parentProduct );
										// CAH is the choice outside the GERMANY/SWITZERLAND market
										// areas: a value equal to GERMANY or starting with
										// SWITZERLAND, ignoring case, rules it out, while CA,
										// CA-AS and CA_only_VFC require one of them. A market area
										// of germany therefore excludes CAH, as does SWITZERLAND
										// followed by any suffix.
										if (country.Marketarea4Country.Equals("GERMANY", StringComparison.InvariantCultureIgnoreCase) || country.Marketarea4Country.StartsWith("SWITZERLAND", StringComparison.InvariantCultureIgnoreCase))
											return false;

										// Last, excludes parents whose 01/02 key is P1 or A2 or
										// whose 01/03 key is BK; a missing option counts as not
										// selected and excludes nothing.
										return !CheckParentOptionKeySelected(
												parentProduct.Ordercode,
												new OrderCodeOptionReference("01", "02"),
												"P1", "A2") &&
											!CheckParentOptionKeySelected(parentProduct.Ordercode,
												new OrderCodeOptionReference("01", "03"),
												"BK");
									},
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// CAH writes H into child 01/01, then copies the parent's
										// 02/01 key verbatim into child 02/01.
										childOc.GetOptionByReference("01", "01").SetCurrent("H");
										// The parent's 02/01 is read without a null check, so the
										// parent must have that option.
										childOc.GetOptionByReference("02", "01")
											.SetCurrent(parentProduct.Ordercode.GetOptionByReference("02", "01")
												.CurrentSignature.SignaturKey);
										// Only parents on serie 1330 open child part 01 to full
										// access.
										if (parentProduct.Ordercode.SerieId == 1330)
											childOc.GetPart("01").SetState(AccessState.Full);
										// Child option 01/03 is always set to full access, before
										// the 01/03 writes below.
										childOc.GetOptionByReference("01", "03").SetState(AccessState.Full);

										// Chooses child 01/03 in this order: parent 03/01 D2 gives
										// D2, 03/01 G2 gives FG, else parent 01/03 FL gives FL.
										// With no match child 01/03 is left as it was. The ?.
										// turns a missing parent option into null, which fails the
										// comparison and falls through to the next test.
										if (parentProduct.Ordercode.GetOptionByReference("03", "01")?.CurrentSignature
											.SignaturKey == "D2")
											childOc.GetOptionByReference("01", "03").SetCurrent("D2");

										else if (parentProduct.Ordercode.GetOptionByReference("03", "01")
											?.CurrentSignature
											.SignaturKey == "G2")
											childOc.GetOptionByReference("01", "03").SetCurrent("FG");

										else if (parentProduct.Ordercode.GetOptionByReference("01", "03")
													?.CurrentSignature
													.SignaturKey == "FL")
											childOc.GetOptionByReference("01", "03").SetCurrent("FL");
									},
									SynchronizeProduct = (parentProduct, childProduct) =>
									{
										// Direct property copy with no fallback, as in TS.
										var tp = parentProduct.TechnicalPropertiesByIdDict[
											TECHNICAL_PROP_VOLUME_FLOW_ID];
										// Writes the parent's value onto the child's existing
										// property.
										childProduct.TechnicalPropertiesByIdDict[TECHNICAL_PROP_VOLUME_FLOW_ID]
											.Value =
											tp.Value;
									}
								},
								new AccessoryDefinition(Guid.Parse("AF371928-41B5-4A94-9CFF-97A75FA403D4"),
									"CA_only_VFC",
									serieId, 1727, "CA")
								{
									Conditon = parentProduct =>
									{
										// CA_only_VFC is offered only for a group built with
										// serieId 1330 and a market area equal to GERMANY or
										// starting with SWITZERLAND; unlike CA it skips the flow
										// and option exclusions.
										if (serieId != 1330)
											return false;

										// Same country resolution as CAH, including the exception
										// when no country is set.
										var country =
											GetCountryWithFallback(parentProduct);
										// Both tests must fail to return false here, so either
										// GERMANY or a SWITZERLAND prefix admits it.
										if (!country.Marketarea4Country.Equals("GERMANY", StringComparison.InvariantCultureIgnoreCase) && !country.Marketarea4Country.StartsWith("SWITZERLAND", StringComparison.InvariantCultureIgnoreCase))
											return false;

										// Reaching here means serie 1330 and a matching market
										// area.
										return true;
									},
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// Writes none into child 01/01, then copies parent 02/01.
										childOc.GetOptionByReference("01", "01").SetCurrent("none");
										// The parent must have option 02/01; it is read without a
										// null check.
										childOc.GetOptionByReference("02", "01")
											.SetCurrent(parentProduct.Ordercode.GetOptionByReference("02", "01")
												.CurrentSignature.SignaturKey);

										// Chain: parent 03/01 G2 gives FG, parent 01/03 FL gives
										// FL, otherwise none, so child 01/03 is always written,
										// unlike CAH. D2 has no branch here and ends as none.
										if (parentProduct.Ordercode.GetOptionByReference("03", "01")?.CurrentSignature
											.SignaturKey == "G2")
											childOc.GetOptionByReference("01", "03").SetCurrent("FG");

										else if (parentProduct.Ordercode.GetOptionByReference("01", "03")
													?.CurrentSignature
													.SignaturKey == "FL")
											childOc.GetOptionByReference("01", "03").SetCurrent("FL");

										else
											childOc.GetOptionByReference("01", "03").SetCurrent("none");
									},
									SynchronizeProduct = (parentProduct, childProduct) =>
									{
										// Same volume property copy as the other CA entries.
										var tp = parentProduct.TechnicalPropertiesByIdDict[
											TECHNICAL_PROP_VOLUME_FLOW_ID];
										// Writes onto the child's existing property.
										childProduct.TechnicalPropertiesByIdDict[TECHNICAL_PROP_VOLUME_FLOW_ID]
											.Value =
											tp.Value;
									}
								},
								new AccessoryDefinition(Guid.Parse("0e156f73-f7ce-41d6-b3d6-2324f470f4da"), "CA",
									serieId, 1727,
									"CA")
								{
									Conditon = parentProduct =>
									{
										// CA shares CAH's serie list and its P1/A2/BK exclusions
										// but requires the GERMANY/SWITZERLAND market area instead
										// of excluding it.
										if (!new List<int>
												{1254, 1257, 1286, 1253, 1324, 1330, 1365, 1473}
											.Contains(serieId))
											return false;

										// Country resolution can throw
										// ProductCalculationException.
										var country =
											GetCountryWithFallback(parentProduct);
										// Neither GERMANY nor a SWITZERLAND prefix means CA is not
										// offered.
										if (!country.Marketarea4Country.Equals("GERMANY", StringComparison.InvariantCultureIgnoreCase) && !country.Marketarea4Country.StartsWith("SWITZERLAND", StringComparison.InvariantCultureIgnoreCase))
											return false;

										// Reads parent 02/01 as an int; values below 100 exclude
										// CA, so 80 fails and 100 passes.
										if (parentProduct.Ordercode.GetOptionByReference("02", "01").CurrentSignature
												.GetValue<int>() <
											100)
											return false;

										// Same exclusions as CAH: 01/02 P1 or A2, or 01/03 BK.
										return !CheckParentOptionKeySelected(
												parentProduct.Ordercode,
												new OrderCodeOptionReference("01", "02"),
												"P1", "A2") &&
											!CheckParentOptionKeySelected(parentProduct.Ordercode,
												new OrderCodeOptionReference("01", "03"),
												"BK");
									},
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// Writes none into child 01/01.
										childOc.GetOptionByReference("01", "01").SetCurrent("none");
										// Copies the parent's 02/01 key unchanged.
										childOc.GetOptionByReference("02", "01")
											.SetCurrent(parentProduct.Ordercode.GetOptionByReference("02", "01")
												.CurrentSignature.SignaturKey);

										// A parent whose Serie string is VFC-Vari-2014 always gets
										// D2 here, whatever its 03/01 key; otherwise 03/01 D2
										// gives D2, 03/01 G2 gives FG, 01/03 FL gives FL, and
										// anything else gives none.
										if (parentProduct.Ordercode.Serie == "VFC-Vari-2014" ||
											parentProduct.Ordercode.GetOptionByReference("03", "01")?.CurrentSignature
												.SignaturKey ==
											"D2")
											childOc.GetOptionByReference("01", "03").SetCurrent("D2");

										else if (parentProduct.Ordercode.GetOptionByReference("03", "01")
											?.CurrentSignature
											.SignaturKey == "G2")
											childOc.GetOptionByReference("01", "03").SetCurrent("FG");

										else if (parentProduct.Ordercode.GetOptionByReference("01", "03")
													?.CurrentSignature
													.SignaturKey == "FL")
											childOc.GetOptionByReference("01", "03").SetCurrent("FL");

										else
											childOc.GetOptionByReference("01", "03").SetCurrent("none");
									},
									AdaptOrdercode = (childOc, selectedOc) =>
									{
										// When another order code is selected for this child, only
										// its 01/03 key is carried over; selectedOc must have
										// option 01/03.
										childOc.GetOptionByReference("01", "03").SetCurrent(selectedOc
											.GetOptionByReference("01", "03").CurrentSignature
											.SignaturKey);
									},
									SynchronizeProduct = (parentProduct, childProduct) =>
									{
										// Same volume property copy as the other CA entries.
										var tp = parentProduct.TechnicalPropertiesByIdDict[
											TECHNICAL_PROP_VOLUME_FLOW_ID];
										// Writes onto the child's existing property.
										childProduct.TechnicalPropertiesByIdDict[TECHNICAL_PROP_VOLUME_FLOW_ID]
											.Value =
											tp.Value;
									}
								},
								new AccessoryDefinition(Guid.Parse("093DAF92-E0A3-48C6-B965-446DF9A9CE3E"), "CA-AS",
									serieId, 1727,
									"CA-AS")
								{
									Conditon = parentProduct =>
									{
										// CA-AS starts from the same serie list as CA.
										if (!new List<int>
												{1254, 1257, 1286, 1253, 1324, 1330, 1365, 1473}
											.Contains(serieId))
											return false;

										// Country resolution can throw
										// ProductCalculationException.
										var country =
											GetCountryWithFallback(parentProduct);
										// Same GERMANY/SWITZERLAND requirement as CA.
										if (!country.Marketarea4Country.Equals("GERMANY", StringComparison.InvariantCultureIgnoreCase) && !country.Marketarea4Country.StartsWith("SWITZERLAND", StringComparison.InvariantCultureIgnoreCase))
											return false;

										// Same 100 threshold on parent 02/01 as CA.
										if (parentProduct.Ordercode.GetOptionByReference("02", "01").CurrentSignature
												.GetValue<int>() <
											100)
											return false;

										// CA-AS is excluded for the two named series and requires
										// parent 03/01 to be D2; a missing 03/01 yields null
										// through ?., which is not D2, so that parent is excluded
										// too.
										if (new[] {"VFC-Vari-2014", "TVR-Ex-Vari-2014" }.Contains(parentProduct.Ordercode.Serie) ||
											parentProduct.Ordercode.GetOptionByReference("03", "01")?.CurrentSignature
												.SignaturKey !=
											"D2")
											return false;

										// Same P1/A2 and BK exclusions as CA.
										return !CheckParentOptionKeySelected(
												parentProduct.Ordercode,
												new OrderCodeOptionReference("01", "02"),
												"P1", "A2") &&
											!CheckParentOptionKeySelected(parentProduct.Ordercode,
												new OrderCodeOptionReference("01", "03"),
												"BK");
									},
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// Writes none into child 01/01.
										childOc.GetOptionByReference("01", "01").SetCurrent("none");
										// Copies the parent's 02/01 key unchanged.
										childOc.GetOptionByReference("02", "01")
											.SetCurrent(parentProduct.Ordercode.GetOptionByReference("02", "01")
												.CurrentSignature.SignaturKey);
										// Only the D2 case writes AS into child 01/03; the
										// Conditon above admits CA-AS only when parent 03/01 is
										// D2.
										if (parentProduct.Ordercode.GetOptionByReference("03", "01")?.CurrentSignature
													.SignaturKey ==
												"D2")
											childOc.GetOptionByReference("01", "03").SetCurrent("AS");
									},
									SynchronizeProduct = (parentProduct, childProduct) =>
									{
										// Same volume property copy as the other CA entries.
										var tp = parentProduct.TechnicalPropertiesByIdDict[
											TECHNICAL_PROP_VOLUME_FLOW_ID];
										// Writes onto the child's existing property.
										childProduct.TechnicalPropertiesByIdDict[TECHNICAL_PROP_VOLUME_FLOW_ID]
											.Value =
											tp.Value;
									}
								},
								new AccessoryDefinition(Guid.Parse("7a917ba9-2d77-42d3-819b-b7bb90496a54"), "CF",
									serieId, 1298,
									"CF")
								{
									Conditon = parentProduct =>
									{
										// CF uses the same serie list but no country or flow
										// check; it excludes 01/02 P1 or A2 and 01/03 FL, where CA
										// excludes BK.
										if (!new List<int>
												{1254, 1257, 1286, 1253, 1324, 1330, 1365, 1473}
											.Contains(serieId))
											return false;

										// A missing 01/02 or 01/03 option excludes nothing.
										return !CheckParentOptionKeySelected(
												parentProduct.Ordercode,
												new OrderCodeOptionReference("01", "02"), "P1",
												"A2") &&
											!CheckParentOptionKeySelected(parentProduct.Ordercode,
												new OrderCodeOptionReference("01", "03"),
												"FL");
									},
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// Copies parent 02/01 into child 02/01, then derives child
										// 04/01: parent 03/01 D2 gives VD2, parent 01/03 BK gives
										// BK2, otherwise none.
										childOc.GetOptionByReference("02", "01")
											.SetCurrent(parentProduct.Ordercode.GetOptionByReference("02", "01")
												.CurrentSignature.SignaturKey);

										// D2 is tested before BK, so a parent with both gets VD2.
										if (parentProduct.Ordercode.GetOptionByReference("03", "01")?.CurrentSignature
											.SignaturKey == "D2")
											childOc.GetOptionByReference("04", "01").SetCurrent("VD2");

										else if (parentProduct.Ordercode.GetOptionByReference("01", "03")
											?.CurrentSignature
											.SignaturKey == "BK")
											childOc.GetOptionByReference("04", "01").SetCurrent("BK2");

										else
											childOc.GetOptionByReference("04", "01").SetCurrent("none");
									},
									SynchronizeProduct = (parentProduct, childProduct) =>
									{
										// Same volume property copy as above.
										var tp = parentProduct.TechnicalPropertiesByIdDict[
											TECHNICAL_PROP_VOLUME_FLOW_ID];
										// Writes onto the child's existing property.
										childProduct.TechnicalPropertiesByIdDict[TECHNICAL_PROP_VOLUME_FLOW_ID]
											.Value =
											tp.Value;
									}
								},
								new AccessoryDefinition(Guid.Parse("4B28919F-DC6E-4CAD-A411-2A12A7B3CE3D"),
									"CF_only_VFC",
									serieId, 1298, "CF")
								{
									Conditon = parentProduct =>
									{
										// CF_only_VFC is offered whenever the group was built for
										// serieId 1330, with no further checks.
										if (serieId != 1330) return false;

										return true;
									},
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// Copies the parent's 02/01 key unchanged.
										childOc.GetOptionByReference("02", "01")
											.SetCurrent(parentProduct.Ordercode.GetOptionByReference("02", "01")
												.CurrentSignature.SignaturKey);

										// Always VD2, without looking at the parent's 03/01.
										childOc.GetOptionByReference("04", "01").SetCurrent("VD2");
									},
									SynchronizeProduct = (parentProduct, childProduct) =>
									{
										// Same volume property copy as above.
										var tp = parentProduct.TechnicalPropertiesByIdDict[
											TECHNICAL_PROP_VOLUME_FLOW_ID];
										// Writes onto the child's existing property.
										childProduct.TechnicalPropertiesByIdDict[TECHNICAL_PROP_VOLUME_FLOW_ID]
											.Value =
											tp.Value;
									}
								},
								new AccessoryDefinition(Guid.Parse("aa6c1566-6912-4ded-9a63-ef2d9eac43d8"), "CAK",
									serieId, 1312,
									"CAK")
								{
									Conditon = parentProduct => new List<int> {1322, 1326, 1487, 1488}.Contains(serieId),
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// Takes the text before the first '-' in the parent 02/01
										// key: 250-400 gives 250, and a key without '-' is copied
										// whole.
										var val = parentProduct.Ordercode.GetOptionByReference("02", "01")
											.CurrentSignature
											.SignaturKey.Split('-').First();
										// The shortened key must be a valid choice for child
										// 02/01.
										childOc.GetOptionByReference("02", "01").SetCurrent(val);

										// Child 04/01 becomes VF2 when parent 01/03 is FL,
										// otherwise none, including when parent 01/03 is missing.
										if (parentProduct.Ordercode.GetOptionByReference("01", "03")?.CurrentSignature
												.SignaturKey ==
											"FL")
											childOc.GetOptionByReference("04", "01").SetCurrent("VF2");
										else
											childOc.GetOptionByReference("04", "01").SetCurrent("none");
									},
									SynchronizeProduct = (parentProduct, childProduct) =>
									{
										// Only CAK checks for the property first; a parent without
										// it leaves the child's value unchanged.
										if (parentProduct.TechnicalPropertiesByIdDict.ContainsKey(
											TECHNICAL_PROP_VOLUME_FLOW_ID))
										{
											// Reached only when the key exists.
											var tp = parentProduct.TechnicalPropertiesByIdDict[
												TECHNICAL_PROP_VOLUME_FLOW_ID];
											// Writes onto the child's existing property.
											childProduct
												.TechnicalPropertiesByIdDict[TECHNICAL_PROP_VOLUME_FLOW_ID].Value =
												tp.Value;
										}
									}
								}
							}
						}
				},
				{
					Guid.Parse("d7fdf355-6ecb-4ff6-801d-af33270dd9d6"),
					serieId =>
						new AccessoryGroupDefinition(Guid.Parse("d7fdf355-6ecb-4ff6-801d-af33270dd9d6"), "Plenum box",
							true)
						{
							Accessories = new List<AccessoryDefinition>
							{
								new AccessoryDefinition(Guid.Parse("9f5c672e-1a7c-4f5f-aaba-e1a39f4549e5"), "Without",
									serieId, 0,
									string.Empty),
								new AccessoryDefinition(Guid.Parse("5efd4280-7bd0-497d-9087-30966468f5b5"), "AKV-SDW",
									serieId,
									1422,
									"AKV-SDW")
								{
									Conditon = parentProduct => true,
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// AKV-SDW is always offered and copies four options to the
										// same positions in the child; SynchronizeChildOption
										// carries dynamic values by presentation and fixed ones by
										// key.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("01", "01"),
											childOc,
											new OrderCodeOptionReference("01", "01"));
										// Copies 01/02 one to one.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("01", "02"),
											childOc,
											new OrderCodeOptionReference("01", "02"));
										// Copies 02/01 one to one.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("02", "01"),
											childOc,
											new OrderCodeOptionReference("02", "01"));
										// Copies 02/03 one to one; all four options must exist on
										// both order codes.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("02", "03"),
											childOc,
											new OrderCodeOptionReference("02", "03"));
									}
								}
							}
						}
				},
				{
					Guid.Parse("0ffb6394-d5a8-4be7-9cc1-d4214c7585e0"),
					serieId =>
						new AccessoryGroupDefinition(Guid.Parse("0ffb6394-d5a8-4be7-9cc1-d4214c7585e0"),
							"Control panel", true)
						{
							Accessories = new List<AccessoryDefinition>
							{
								new AccessoryDefinition(Guid.Parse("3e4311fe-c6d1-4575-815f-c896a86040ae"), "Without",
									serieId, 0,
									string.Empty),
								new AccessoryDefinition(Guid.Parse("62ad3728-adf3-4650-ab50-b876cd590d90"),
									"A00000059069",
									serieId, 1666,
									"A00000059069")
								{
									Conditon = parentProduct => CheckParentOptionKeySelected(parentProduct.Ordercode,
										new OrderCodeOptionReference("04", "01"), "MA"),
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// Every entry in this control panel group shares the 04/01
										// MA test and writes none into child 01/01; they differ
										// only in id, name and the number passed after serieId.
										childOc.GetOptionByReference("01", "01").SetCurrent("none");
									}
								},
								new AccessoryDefinition(Guid.Parse("b06b2df4-9e40-4f2e-b807-d201ef0a356e"),
									"A00000079777",
									serieId, 1667,
									"A00000079777")
								{
									Conditon = parentProduct => CheckParentOptionKeySelected(parentProduct.Ordercode,
										new OrderCodeOptionReference("04", "01"), "MA"),
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// Same MA test and none write as the first panel.
										childOc.GetOptionByReference("01", "01").SetCurrent("none");
									}
								},
								new AccessoryDefinition(Guid.Parse("ef946ea6-d107-4512-819b-05b0b24b6350"),
									"A00000079778",
									serieId, 1668,
									"A00000079778")
								{
									Conditon = parentProduct => CheckParentOptionKeySelected(parentProduct.Ordercode,
										new OrderCodeOptionReference("04", "01"), "MA"),
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// Same MA test and none write.
										childOc.GetOptionByReference("01", "01").SetCurrent("none");
									}
								},
								new AccessoryDefinition(Guid.Parse("c360e82b-fa67-4fac-a84e-f7670d9bbe26"),
									"A00000079779",
									serieId, 1669,
									"A00000079779")
								{
									Conditon = parentProduct => CheckParentOptionKeySelected(parentProduct.Ordercode,
										new OrderCodeOptionReference("04", "01"), "MA"),
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// Same MA test and none write.
										childOc.GetOptionByReference("01", "01").SetCurrent("none");
									}
								},
								new AccessoryDefinition(Guid.Parse("c8a62a00-ffcc-45c6-8ec9-0cbcb5a45b14"),
									"A00000081503",
									serieId,
									1670, "A00000081503")
								{
									Conditon = parentProduct => CheckParentOptionKeySelected(parentProduct.Ordercode,
										new OrderCodeOptionReference("04", "01"), "MA"),
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// Same MA test and none write.
										childOc.GetOptionByReference("01", "01").SetCurrent("none");
									}
								},
								new AccessoryDefinition(Guid.Parse("b914cb07-40ef-4274-a0f3-2fa3b8b000b1"),
									"A00000081579",
									serieId,
									1671, "A00000081579")
								{
									Conditon = parentProduct => CheckParentOptionKeySelected(parentProduct.Ordercode,
										new OrderCodeOptionReference("04", "01"), "MA"),
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// Same MA test and none write.
										childOc.GetOptionByReference("01", "01").SetCurrent("none");
									}
								},
								new AccessoryDefinition(Guid.Parse("77f23d3b-3b9c-4a87-8b97-ba3b92291d1a"),
									"A00000082515",
									serieId,
									1672, "A00000082515")
								{
									Conditon = parentProduct => CheckParentOptionKeySelected(parentProduct.Ordercode,
										new OrderCodeOptionReference("04", "01"), "MA"),
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// Same MA test and none write.
										childOc.GetOptionByReference("01", "01").SetCurrent("none");
									}
								},
								new AccessoryDefinition(Guid.Parse("e0d9dcd8-8e66-4554-86c9-1139b6253046"),
									"A00000086157",
									serieId,
									1660, "A00000086157")
								{
									Conditon = parentProduct => CheckParentOptionKeySelected(parentProduct.Ordercode,
										new OrderCodeOptionReference("04", "01"), "MA"),
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// Same MA test and none write; a parent with MA offers all
										// eight panels at once.
										childOc.GetOptionByReference("01", "01").SetCurrent("none");
									}
								}
							}
						}
				},
				{
					Guid.Parse("f33f8cf0-7f05-4f12-b7cc-1bd978ec3cdf"),
					serieId =>
						new AccessoryGroupDefinition(Guid.Parse("f33f8cf0-7f05-4f12-b7cc-1bd978ec3cdf"), "Plenum box",
							true)
						{
							Accessories = new List<AccessoryDefinition>
							{
								new AccessoryDefinition(Guid.Parse("01661ef7-0ffe-44c3-b0e7-83dcfb380675"), "Without",
									serieId, 0,
									string.Empty),
								new AccessoryDefinition(Guid.Parse("96304604-b267-46ba-b181-db012be2f96c"),
									"TSD-AKV",
									serieId, 1613,
									"TSD-AKV")
								{
									Conditon = parentProduct => true,
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// TSD-AKV is always offered and copies twelve options one
										// to one, seven in part 01 and five in part 02; each must
										// exist on both order codes because SynchronizeChildOption
										// dereferences both lookups.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("01", "00"),
											childOc,
											new OrderCodeOptionReference("01", "00"));
										// Copies 01/01.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("01", "01"),
											childOc,
											new OrderCodeOptionReference("01", "01"));
										// Copies 01/06.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("01", "06"),
											childOc,
											new OrderCodeOptionReference("01", "06"));
										// Copies 01/07.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("01", "07"),
											childOc,
											new OrderCodeOptionReference("01", "07"));
										// Copies 01/08.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("01", "08"),
											childOc,
											new OrderCodeOptionReference("01", "08"));
										// Copies 01/09.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("01", "09"),
											childOc,
											new OrderCodeOptionReference("01", "09"));
										// Copies 01/10.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("01", "10"),
											childOc,
											new OrderCodeOptionReference("01", "10"));
										// Copies 02/02; part 02 copying starts at option 02 here.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("02", "02"),
											childOc,
											new OrderCodeOptionReference("02", "02"));
										// Copies 02/03.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("02", "03"),
											childOc,
											new OrderCodeOptionReference("02", "03"));
										// Copies 02/04.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("02", "04"),
											childOc,
											new OrderCodeOptionReference("02", "04"));
										// Copies 02/05.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("02", "05"),
											childOc,
											new OrderCodeOptionReference("02", "05"));
										// Copies 02/06, the last of the twelve.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("02", "06"),
											childOc,
											new OrderCodeOptionReference("02", "06"));
									}
								}
							}
						}
				},
				{
					Guid.Parse("60a36346-c96d-4648-b1a1-7a35a4e6d865"),
					serieId =>
						new AccessoryGroupDefinition(Guid.Parse("60a36346-c96d-4648-b1a1-7a35a4e6d865"), "Filter",
							true)
						{
							Accessories = new List<AccessoryDefinition>
							{
								new AccessoryDefinition(Guid.Parse("e7079db8-24ac-460c-b764-ea687f31bfc7"), "Without",
									serieId, 0, string.Empty),
								new AccessoryDefinition(Guid.Parse("e5bfc6a5-a397-4131-95be-9c514e54fa53"),
									string.Empty,
									serieId, 1240,
									"MFPCR")
								{
									Conditon = parentProduct =>
									{
										// MFPCR is offered only for parents whose Serie string
										// exactly matches one of the six listed names.
										if (new string[] {"TFC-2014", "TFEA-2014", "TFC-NE-2014", "TFP-2014", "TFM-2014", "TFW-2014"}.Contains(parentProduct.Ordercode.Serie))
											return true;

										// Any other serie, including a null Serie, leaves MFPCR
										// hidden.
										return false;
									},
									GetEnumerator = (parentOc, childOc) => new FilterTableCreator(childOc, parentOc),
									SynchronizeOrdercode = (parentProduct, childOc) => { },
									AdaptOrdercode = (childOc, selectedOc) =>
									{
										// MFPCR's SynchronizeOrdercode is empty; option values
										// reach the child here instead, copying 03/01 and 07/01
										// from the selected order code.
										childOc.GetOptionByReference("03", "01").SetCurrent(selectedOc
											.GetOptionByReference("03", "01").CurrentSignature
											.SignaturKey);
										// selectedOc must have option 07/01 as well as 03/01.
										childOc.GetOptionByReference("07", "01").SetCurrent(selectedOc
											.GetOptionByReference("07", "01").CurrentSignature
											.SignaturKey);
									},
									SynchronizeProduct = (parentProduct, childProduct) =>
									{
										// Same volume property copy as the silencers, with no
										// fallback.
										var tp = parentProduct.TechnicalPropertiesByIdDict[
											TECHNICAL_PROP_VOLUME_FLOW_ID];
										// Writes onto the child's existing property.
										childProduct.TechnicalPropertiesByIdDict[TECHNICAL_PROP_VOLUME_FLOW_ID]
											.Value =
											tp.Value;
									}
								},
								new AccessoryDefinition(Guid.Parse("89119d95-e31c-4d58-8116-f4f825700bed"),
									string.Empty,
									serieId, 1239,
									"MFP")
								{
									Conditon = parentProduct => new List<int>
											{1189, 1228, 1918, 1229, 1230, 1817}
										.Contains(serieId),
									GetEnumerator = (parentOc, childOc) => new FilterTableCreator(childOc, parentOc),
									SynchronizeOrdercode = (parentProduct, childOc) => { },
									AdaptOrdercode = (childOc, selectedOc) =>
									{
										// MFP is gated by the captured serieId list and adapts the
										// same two options as MFPCR.
										childOc.GetOptionByReference("03", "01").SetCurrent(selectedOc
											.GetOptionByReference("03", "01").CurrentSignature
											.SignaturKey);
										// Copies 07/01 from the selected order code.
										childOc.GetOptionByReference("07", "01").SetCurrent(selectedOc
											.GetOptionByReference("07", "01").CurrentSignature
											.SignaturKey);
									},
									SynchronizeProduct = (parentProduct, childProduct) =>
									{
										// Direct property copy, no fallback.
										var tp = parentProduct.TechnicalPropertiesByIdDict[
											TECHNICAL_PROP_VOLUME_FLOW_ID];
										// Writes onto the child's existing property.
										childProduct.TechnicalPropertiesByIdDict[TECHNICAL_PROP_VOLUME_FLOW_ID]
											.Value =
											tp.Value;
									}
								},
								new AccessoryDefinition(Guid.Parse("d423757c-3e6e-4e1f-b1d3-74a6e01155d2"),
									string.Empty,
									serieId, 1237,
									"MFC")
								{
									Conditon = parentProduct => new List<int> {1229}.Contains(serieId),
									GetEnumerator = (parentOc, childOc) => new FilterTableCreator(childOc, parentOc),
									SynchronizeOrdercode = (parentProduct, childOc) => { },
									AdaptOrdercode = (childOc, selectedOc) =>
									{
										// MFC, offered only for serieId 1229, adapts just 07/01;
										// 1229 also appears in MFP's list, so both are offered for
										// it.
										childOc.GetOptionByReference("07", "01").SetCurrent(selectedOc
											.GetOptionByReference("07", "01").CurrentSignature
											.SignaturKey);
									},
									SynchronizeProduct = (parentProduct, childProduct) =>
									{
										// Direct property copy, no fallback.
										var tp = parentProduct.TechnicalPropertiesByIdDict[
											TECHNICAL_PROP_VOLUME_FLOW_ID];
										// Writes onto the child's existing property.
										childProduct.TechnicalPropertiesByIdDict[TECHNICAL_PROP_VOLUME_FLOW_ID]
											.Value =
											tp.Value;
									}
								}
							}
						}
				},
				{
					Guid.Parse("4fcdfb69-f645-4d30-81e3-089ab6a3b88c"),
					serieId => new AccessoryGroupDefinition(Guid.Parse("4fcdfb69-f645-4d30-81e3-089ab6a3b88c"),
						"Main filter", false)
					{
						Accessories = new List<AccessoryDefinition>()
					}
				},
				{
					Guid.Parse("34960eec-dfa3-4641-b923-580d7e24e592"),
					serieId => new AccessoryGroupDefinition(Guid.Parse("34960eec-dfa3-4641-b923-580d7e24e592"),
						"Pre filter", false)
					{
						Accessories = new List<AccessoryDefinition>()
					}
				},
				{
					Guid.Parse("6582a3af-5ee6-4d28-aa72-e38d52035412"),
					serieId =>
						new AccessoryGroupDefinition(Guid.Parse("6582a3af-5ee6-4d28-aa72-e38d52035412"), "Right", true)
						{
							Accessories = new List<AccessoryDefinition>
							{
								new AccessoryDefinition(Guid.Parse("4c8f9e9e-4dce-4a7e-b91f-44bae50d5faf"), "Without",
									serieId, 0,
									string.Empty)
								{
									// Right and its Without are split by the parent property read
									// into tPWidth: at most 1.0 shows Without, above 1.0 shows
									// Right, so 1.5 gives Right. If the parent lacks the property,
									// neither entry is offered.
									Conditon = parentProduct =>
										parentProduct.TechnicalPropertiesByIdDict
											.TryGetValue(Guid.Parse("682664f8-0755-48e7-bb09-8cd896365247"),
												out var tPWidth) &&
										tPWidth.Value <= 1.0
								},
								new AccessoryDefinition(Guid.Parse("d4834d27-949d-4492-81f6-592944ef455a"), "Right",
									serieId, 1554,
									"DR30-2014")
								{
									Conditon = parentProduct =>
										parentProduct.TechnicalPropertiesByIdDict
											.TryGetValue(Guid.Parse("682664f8-0755-48e7-bb09-8cd896365247"),
												out var tPWidth) &&
										tPWidth.Value > 1.0,
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// Copies the parent order code into the DR30-2014 child
										// option by option, mostly to the same position.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("01", "01"),
											childOc,
											new OrderCodeOptionReference("01", "01"));
										// Copies 01/02 one to one.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("01", "02"),
											childOc,
											new OrderCodeOptionReference("01", "02"));
										// Parent 02/04 goes to child 03/04 and the next call sends
										// parent 03/04 to child 02/04, so these two positions are
										// crossed for Right.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("02", "04"),
											childOc,
											new OrderCodeOptionReference("03", "04"));
										// Second half of the crossed pair.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("03", "04"),
											childOc,
											new OrderCodeOptionReference("02", "04"));
										// Copies 05/01 one to one.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("05", "01"),
											childOc,
											new OrderCodeOptionReference("05", "01"));
										// Copies 05/02.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("05", "02"),
											childOc,
											new OrderCodeOptionReference("05", "02"));
										// Copies 05/03.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("05", "03"),
											childOc,
											new OrderCodeOptionReference("05", "03"));
										// Copies 06/01.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("06", "01"),
											childOc,
											new OrderCodeOptionReference("06", "01"));
										// Copies 07/01.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("07", "01"),
											childOc,
											new OrderCodeOptionReference("07", "01"));
										// Copies 07/02.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("07", "02"),
											childOc,
											new OrderCodeOptionReference("07", "02"));
										// Copies 07/03.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("07", "03"),
											childOc,
											new OrderCodeOptionReference("07", "03"));
										// Copies 07/04, the last option carried over.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("07", "04"),
											childOc,
											new OrderCodeOptionReference("07", "04"));
									},
									SynchronizeProduct = (parentProduct, childProduct) =>
									{
										// Right copies only inputs; it does not call
										// SynchronizeInternals as Middle does.
										SynchronizeInputs(parentProduct, childProduct);
									}
								}
							}
						}
				},
				{
					Guid.Parse("4e59353c-fdc5-4039-830d-aac04a556f0d"),
					serieId =>
						new AccessoryGroupDefinition(Guid.Parse("4e59353c-fdc5-4039-830d-aac04a556f0d"), "Middle", true)
						{
							Accessories = new List<AccessoryDefinition>
							{
								new AccessoryDefinition(Guid.Parse("a1f4d38f-512a-4ccc-be75-018562666afb"), "Without",
									serieId, 0,
									string.Empty)
								{
									// Middle uses the same property with a threshold of 2.0: 1.5
									// shows Without, 2.5 shows Middle. Above 2.0 both Right and
									// Middle are offered.
									Conditon = parentProduct =>
										parentProduct.TechnicalPropertiesByIdDict
											.TryGetValue(Guid.Parse("682664f8-0755-48e7-bb09-8cd896365247"),
												out var tPWidth) &&
										tPWidth.Value <= 2.0
								},
								new AccessoryDefinition(Guid.Parse("8765d1df-46d5-4dbe-9623-0cf9eebaa7bf"), "Middle",
									serieId, 1554,
									"DR30-2014")
								{
									Conditon = parentProduct =>
										parentProduct.TechnicalPropertiesByIdDict
											.TryGetValue(Guid.Parse("682664f8-0755-48e7-bb09-8cd896365247"),
												out var tPWidth) &&
										tPWidth.Value > 2.0,
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// Same option-by-option copy as Right, to the same
										// DR30-2014 child.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("01", "01"),
											childOc,
											new OrderCodeOptionReference("01", "01"));
										// Copies 01/02 one to one.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("01", "02"),
											childOc,
											new OrderCodeOptionReference("01", "02"));
										// For Middle, parent 03/04 is written to child 02/04 here
										// and to child 03/04 in the next call.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("03", "04"),
											childOc,
											new OrderCodeOptionReference("02", "04"));
										// Second write from parent 03/04.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("03", "04"),
											childOc,
											new OrderCodeOptionReference("03", "04"));
										// Copies 05/01.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("05", "01"),
											childOc,
											new OrderCodeOptionReference("05", "01"));
										// Copies 05/02.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("05", "02"),
											childOc,
											new OrderCodeOptionReference("05", "02"));
										// Copies 05/03.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("05", "03"),
											childOc,
											new OrderCodeOptionReference("05", "03"));
										// Copies 06/01.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("06", "01"),
											childOc,
											new OrderCodeOptionReference("06", "01"));
										// Copies 07/01.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("07", "01"),
											childOc,
											new OrderCodeOptionReference("07", "01"));
										// Copies 07/02.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("07", "02"),
											childOc,
											new OrderCodeOptionReference("07", "02"));
										// Copies 07/03.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("07", "03"),
											childOc,
											new OrderCodeOptionReference("07", "03"));
										// Copies 07/04.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("07", "04"),
											childOc,
											new OrderCodeOptionReference("07", "04"));
									},
									SynchronizeProduct = (parentProduct, childProduct) =>
									{
										// Inputs are copied first, then SynchronizeInternals sets
										// the rule set, order code values, a fixed strategy and,
										// for serie 1554, one output property; each helper pauses
										// and resumes calculation on its own.
										SynchronizeInputs(parentProduct, childProduct);
										// Runs after the input copy, so its writes come last.
										SynchronizeInternals(parentProduct, childProduct);
									}
								}
							}
						}
				},
				{
					Guid.Parse("5B0A95C1-FC8D-45D9-9681-257E24E081B6"),
					serieId =>
						new AccessoryGroupDefinition(Guid.Parse("5B0A95C1-FC8D-45D9-9681-257E24E081B6"),
							"Installation subframe", true)
						{
							Accessories = new List<AccessoryDefinition>
							{
								new AccessoryDefinition(Guid.Parse("CBEF2077-FDFD-4C48-92D3-7B09371856CC"), "Without",
									serieId, 0,
									string.Empty),
								new AccessoryDefinition(Guid.Parse("81D0BD47-BBF3-4E09-80EE-A4BCF34A653F"), "DG",
									serieId, 1694,
									"DG")
								{
									Conditon = parentProduct => true,
									SynchronizeOrdercode = (parentProduct, childOc) =>
									{
										// DG is always offered and copies parent 03/01 to the
										// child.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("03", "01"),
											childOc,
											new OrderCodeOptionReference("03", "01"));
										// Copies 03/02; both options must exist on both order
										// codes.
										SynchronizeChildOption(parentProduct.Ordercode,
											new OrderCodeOptionReference("03", "02"),
											childOc,
											new OrderCodeOptionReference("03", "02"));
									}
								}
							}
						}
				},
				{
					Guid.Parse("D607B876-A2DE-4B4B-BCDE-7E8E19462FDD"),
					serieId => new AccessoryGroupDefinition(Guid.Parse("D607B876-A2DE-4B4B-BCDE-7E8E19462FDD"),
						"Valves",
						false)
					{
						Accessories = new List<AccessoryDefinition>
						{
							new AccessoryDefinition(Guid.Parse("b9f41548-d2ec-485c-888b-2d5504574732"), "Without",
								serieId, 0,
								string.Empty),
							new AccessoryDefinition(Guid.Parse("6728ccc2-50bd-4160-8fcc-921d2f3f893e"), "Valves",
								serieId, 1678,
								"Q1")
							{
								Conditon = parentProduct => parentProduct.Ordercode.CurrentPresentation.Contains("Q"),
								SynchronizeOrdercode = (parentProduct, childOc) =>
								{
									// All four Q valves share the test that the parent's
									// CurrentPresentation contains Q as a case-sensitive
									// substring; each writes its own fixed key into child 01/01.
									childOc.GetOptionByReference("01", "01").SetCurrent("KP-Q-30-210");
								}
							},
							new AccessoryDefinition(Guid.Parse("98d9c447-8d2e-4deb-89b7-981c1787fdc6"), "Valves",
								serieId, 1678,
								"Q2")
							{
								Conditon = parentProduct => parentProduct.Ordercode.CurrentPresentation.Contains("Q"),
								SynchronizeOrdercode = (parentProduct, childOc) =>
								{
									// Same Q test, different key.
									childOc.GetOptionByReference("01", "01").SetCurrent("KP-Q-150-700");
								}
							},
							new AccessoryDefinition(Guid.Parse("0d2db5ce-e846-44b2-9461-d2b486264391"), "Valves",
								serieId, 1678,
								"Q3")
							{
								Conditon = parentProduct => parentProduct.Ordercode.CurrentPresentation.Contains("Q"),
								SynchronizeOrdercode = (parentProduct, childOc) =>
								{
									// Same Q test, different key.
									childOc.GetOptionByReference("01", "01").SetCurrent("KP-Q-200-1300");
								}
							},
							new AccessoryDefinition(Guid.Parse("8bf0c65f-fecb-4f9a-9cf5-712b26dc7a31"), "Valves",
								serieId, 1678,
								"Q4")
							{
								Conditon = parentProduct => parentProduct.Ordercode.CurrentPresentation.Contains("Q"),
								SynchronizeOrdercode = (parentProduct, childOc) =>
								{
									// Same Q test, different key.
									childOc.GetOptionByReference("01", "01").SetCurrent("KP-Q-250-1800");
								}
							},
							new AccessoryDefinition(Guid.Parse("7a904b4b-00b5-4797-ae8f-f8c701dcf02a"), "Valves",
								serieId, 1678,
								"RZ1")
							{
								Conditon = parentProduct =>
									parentProduct.Ordercode.CurrentPresentation.Contains("RZ"),
								SynchronizeOrdercode = (parentProduct, childOc) =>
								{
									// The RZ valves follow the same scheme with the substring RZ;
									// a presentation containing both Q and RZ offers both sets.
									childOc.GetOptionByReference("01", "01").SetCurrent("KP-RZ-15-02");
								}
							},
							new AccessoryDefinition(Guid.Parse("f2c44f68-7740-4d74-aec5-13cf46eb8b1b"), "Valves",
								serieId, 1678,
								"RZ2")
							{
								Conditon = parentProduct =>
									parentProduct.Ordercode.CurrentPresentation.Contains("RZ"),
								SynchronizeOrdercode = (parentProduct, childOc) =>
								{
									// Same RZ test, different key.
									childOc.GetOptionByReference("01", "01").SetCurrent("KP-RZ-15-04");
								}
							},
							new AccessoryDefinition(Guid.Parse("fb26520d-0763-4050-812a-db2304aaae38"), "Valves",
								serieId, 1678,
								"RZ3")
							{
								Conditon = parentProduct =>
									parentProduct.Ordercode.CurrentPresentation.Contains("RZ"),
								SynchronizeOrdercode = (parentProduct, childOc) =>
								{
									// Same RZ test, different key.
									childOc.GetOptionByReference("01", "01").SetCurrent("KP-RZ-15-06");
								}
							},
							new AccessoryDefinition(Guid.Parse("6698cde5-6da6-4f99-833d-b09ac6902d50"), "Valves",
								serieId, 1678,
								"RZ4")
							{
								Conditon = parentProduct =>
									parentProduct.Ordercode.CurrentPresentation.Contains("RZ"),
								SynchronizeOrdercode = (parentProduct, childOc) =>
								{
									// Same RZ test, different key.
									childOc.GetOptionByReference("01", "01").SetCurrent("KP-RZ-15-10");
								}
							},
							new AccessoryDefinition(Guid.Parse("238a2cb3-aceb-439d-a789-a6ce7672ce6a"), "Valves",
								serieId, 1678,
								"RZ5")
							{
								Conditon = parentProduct =>
									parentProduct.Ordercode.CurrentPresentation.Contains("RZ"),
								SynchronizeOrdercode = (parentProduct, childOc) =>
								{
									// Same RZ test, different key.
									childOc.GetOptionByReference("01", "01").SetCurrent("KP-RZ-15-25");
								}
							},
							new AccessoryDefinition(Guid.Parse("cbf53513-51da-4dd1-96f6-d7b1201bf614"), "Valves",
								serieId, 1678,
								"RZ6")
							{
								Conditon = parentProduct =>
									parentProduct.Ordercode.CurrentPresentation.Contains("RZ"),
								SynchronizeOrdercode = (parentProduct, childOc) =>
								{
									// Same RZ test, different key.
									childOc.GetOptionByReference("01", "01").SetCurrent("KP-RZ-20-40");
								}
							},
							new AccessoryDefinition(Guid.Parse("48b0f84e-912b-4aa2-8cb3-f036e8388549"), "Valves",
								serieId, 1678,
								"BE-C21")
							{
								Conditon = parentProduct =>
									parentProduct.Ordercode.CurrentPresentation.Contains("BE"),
								SynchronizeOrdercode = (parentProduct, childOc) =>
								{
									// BE valves first set child 01/02 to BE-MPL, then 01/01 to the
									// valve key.
									childOc.GetOptionByReference("01", "02").SetCurrent("BE-MPL");
									// Key for the first BE valve, written after 01/02.
									childOc.GetOptionByReference("01", "01").SetCurrent("BE-C2-15");
								}
							},
							new AccessoryDefinition(Guid.Parse("7ca3e240-da2a-4776-806d-94f6ca7de7d3"), "Valves",
								serieId, 1678,
								"BE-C22")
							{
								Conditon = parentProduct =>
									parentProduct.Ordercode.CurrentPresentation.Contains("BE"),
								SynchronizeOrdercode = (parentProduct, childOc) =>
								{
									// Same BE-MPL write before the valve key.
									childOc.GetOptionByReference("01", "02").SetCurrent("BE-MPL");
									// Key for the second BE valve.
									childOc.GetOptionByReference("01", "01").SetCurrent("BE-C2-20");
								}
							},
							new AccessoryDefinition(Guid.Parse("14fe8ebe-9609-4a4a-8473-3822e0c7b6d2"), "Valves",
								serieId, 1678,
								"BE-C41")
							{
								Conditon = parentProduct =>
									parentProduct.Ordercode.CurrentPresentation.Contains("BE"),
								SynchronizeOrdercode = (parentProduct, childOc) =>
								{
									// Same BE-MPL write before the valve key.
									childOc.GetOptionByReference("01", "02").SetCurrent("BE-MPL");
									// Key for the third BE valve.
									childOc.GetOptionByReference("01", "01").SetCurrent("BE-C4-15");
								}
							},
							new AccessoryDefinition(Guid.Parse("71e56d64-7e5c-45f1-8f11-2090e0845958"), "Valves",
								serieId, 1678,
								"BE-C42")
							{
								Conditon = parentProduct =>
									parentProduct.Ordercode.CurrentPresentation.Contains("BE"),
								SynchronizeOrdercode = (parentProduct, childOc) =>
								{
									// Same BE-MPL write before the valve key.
									childOc.GetOptionByReference("01", "02").SetCurrent("BE-MPL");
									// Key for the fourth BE valve.
									childOc.GetOptionByReference("01", "01").SetCurrent("BE-C4-20");
								}
							}
						}
					}
				}
			});

		/// <summary>
		/// Message carried by the ProductCalculationException thrown when no country can be found.
		/// </summary>
		private const string COUNTRY_NOT_SET_EXCEPTION_MESSAGE = "Country not set";

		/// <summary>
		/// Returns the stored factory for definitionId. An unknown id gives a factory that returns
		/// null for any serie, so callers always receive a callable delegate but must check its
		/// result.
		/// </summary>
		public Func<int, AccessoryGroupDefinition> GetAccessoryGroupDefinition(Guid definitionId)
		{
			// Immutable lookup; the table never changes after type initialization.
			if (!_knownDefinitions.TryGetValue(definitionId, out var groupDefinition))
			{
				// Unknown ids get a null-producing factory rather than a null delegate.
				return _ => null;
			}

			// The shared factory; each call of it builds new objects.
			return groupDefinition;
		}

		/// <summary>
		/// Prefers the product's own Country, then the country from SettingsTransporter, and throws
		/// ProductCalculationException carrying COUNTRY_NOT_SET_EXCEPTION_MESSAGE when both are
		/// null.
		/// </summary>
		private static Country GetCountryWithFallback(IProduct parentProduct)
		{
			// Left-to-right ?? stops at the first non-null country.
			return parentProduct.Country ?? SettingsTransporter.GetCountry() ??
				throw new ProductCalculationException(COUNTRY_NOT_SET_EXCEPTION_MESSAGE);
		}

		/// <summary>
		/// Returns true when the referenced parent option's current key equals one of
		/// signatureKeys. LINQ Contains on the string array compares exactly and case-sensitively,
		/// so keys {ZA07, ZA07B} against a current key of za07 give false. A missing option or an
		/// empty key list gives false.
		/// </summary>
		private static bool CheckParentOptionKeySelected(IOrderCode parentOrdercode,
			OrderCodeOptionReference reference, params string[] signatureKeys)
		{
			// Looks the option up by the reference object rather than by separate part and option
			// strings.
			var option = parentOrdercode.GetOptionByReference(reference);
			// A missing option counts as not selected, which the negated tests in the Conditon
			// delegates rely on to keep Without choices available.
			if (option == null)
			{
				// Not selected.
				return false;
			}

			// CurrentSignature is read without a null check, so an existing option must have a
			// current signature.
			return signatureKeys.Contains(option.CurrentSignature.SignaturKey);
		}

		/// <summary>
		/// Copies one option's current choice from parent to child, where the two references may
		/// differ; Right and Middle use this to move values between positions. Both options must
		/// exist, since neither lookup is checked for null before use.
		/// </summary>
		private static void SynchronizeChildOption(IOrderCode parentOc, OrderCodeOptionReference parentReference,
			IOrderCode childOc,
			OrderCodeOptionReference childReference)
		{
			// Source option on the parent order code.
			var parentOption = parentOc.GetOptionByReference(parentReference);
			// Target option on the child order code.
			var childOption = childOc.GetOptionByReference(childReference);

			// A dynamic signature holds a free value rather than a fixed key, so its presentation
			// text is written as the child's value.
			if (parentOption.CurrentSignature.IsDynamic)
			{
				// The true argument is passed as given to SetCurrentSignatureValue.
				childOption.SetCurrentSignatureValue(parentOption.CurrentSignature.Presentation, true);
				// Returning here keeps the key-based SetCurrent below from also running.
				return;
			}

			// Fixed signatures are copied by key, so the child option must offer the same key.
			childOption.SetCurrent(parentOption.CurrentSignature.SignaturKey);
		}

		/// <summary>
		/// Copies every parent technical property in Input or InputFilter mode into the child under
		/// the same Id. Calculation on the child is deactivated before the writes and activated
		/// after them. The child must have a property for each copied Id.
		/// </summary>
		private static void SynchronizeInputs(IProduct parentBusiness, IProduct childBusiness)
		{
			// Deactivation comes before any child write.
			childBusiness.SetCalculationState(CalculationState.Deactivated);
			// ToList takes the matching properties in full before any child write begins.
			var selectedOcPartsProperties = parentBusiness.AllTechnicalProperties.Where(tp =>
				tp.Mode == TechnicalPropertyMode.Input || tp.Mode == TechnicalPropertyMode.InputFilter).ToList();

			// Walks the properties in the order AllTechnicalProperties yields them.
			foreach (var tp in selectedOcPartsProperties)
			{
				// Overwrites only the Value of the child's existing property.
				childBusiness.TechnicalPropertiesByIdDict[tp.Id].Value =
					tp.Value;
			}

			// Reactivates calculation once all values are in place.
			childBusiness.SetCalculationState(CalculationState.Activated);
		}

		/// <summary>
		/// Maps a size string to three dimension strings; for several sizes the result depends on
		/// whether serie equals MFC, which swaps the first two values. ("MFC", "405x520x710") gives
		/// (610, 305, 292) while any other serie gives (305, 610, 292). Unlisted sizes return null;
		/// serie.Equals is reached only in the branching cases and needs a non-null serie there.
		/// </summary>
		private static Tuple<string, string, string> GetKSFSMainFilterSize(string serie, string size)
		{
			// Cases match the whole size string exactly.
			switch (size)
			{
				// Sizes whose middle figure is 378, 411 or 652 end in 150; those with 520, 553 or
				// 794 end in 292.
				case "405x378x405":
					return Tuple.Create("305", "305", "150");
				case "405x378x710":
					return Tuple.Create("305", "610", "150");
				case "710x378x405":
					return Tuple.Create("305", "610", "150");
				case "710x378x710":
					return Tuple.Create("610", "610", "150");
				case "710x378x862":
					return Tuple.Create("762", "610", "150");
				case "405x520x405":
					return Tuple.Create("305", "305", "292");
				case "405x520x710":
					// MFC swaps the first two values for this size.
					if (serie.Equals("MFC"))
						return Tuple.Create("610", "305", "292");

					return Tuple.Create("305", "610", "292");
				case "710x520x405":
					// Same swap as 405x520x710.
					if (serie.Equals("MFC"))
						return Tuple.Create("610", "305", "292");

					return Tuple.Create("305", "610", "292");
				case "710x520x710":
					return Tuple.Create("610", "610", "292");
				case "710x520x862":
					// MFC gives (610, 762) where others give (762, 610).
					if (serie.Equals("MFC"))
						return Tuple.Create("610", "762", "292");

					return Tuple.Create("762", "610", "292");
				case "710x411x405":
					return Tuple.Create("305", "610", "150");
				case "710x411x710":
					return Tuple.Create("610", "610", "150");
				case "710x553x405":
					// Same MFC swap as the 520 sizes.
					if (serie.Equals("MFC"))
						return Tuple.Create("610", "305", "292");

					return Tuple.Create("305", "610", "292");
				case "710x553x710":
					return Tuple.Create("610", "610", "292");
				case "710x553x862":
					// Same MFC swap for the 862 width.
					if (serie.Equals("MFC"))
						return Tuple.Create("610", "762", "292");

					return Tuple.Create("762", "610", "292");
				case "710x652x405":
					return Tuple.Create("305", "610", "150");
				case "710x652x710":
					return Tuple.Create("610", "610", "150");
				case "710x794x405":
					// Same MFC swap as the 553 sizes.
					if (serie.Equals("MFC"))
						return Tuple.Create("610", "305", "292");

					return Tuple.Create("305", "610", "292");
				case "710x794x710":
					return Tuple.Create("610", "610", "292");
				case "710x794x862":
					// Same MFC swap for the 862 width.
					if (serie.Equals("MFC"))
						return Tuple.Create("610", "762", "292");

					return Tuple.Create("762", "610", "292");
				// Any unlisted size, including a different spelling of a listed one.
				default:
					// Callers must handle null.
					return null;
			}
		}

		/// <summary>
		/// Pre-filter counterpart: only five sizes are listed, all with third value 60, and serie
		/// is not consulted; "710x794x862" gives (762, 610, 60). Other sizes return null.
		/// </summary>
		private static Tuple<string, string, string> GetKSFSPreFilterSize(string serie, string size)
		{
			switch (size)
			{
				case "710x652x405":
					return Tuple.Create("305", "610", "60");
				case "710x652x710":
					return Tuple.Create("610", "610", "60");
				case "710x794x405":
					return Tuple.Create("305", "610", "60");
				case "710x794x710":
					return Tuple.Create("610", "610", "60");
				case "710x794x862":
					return Tuple.Create("762", "610", "60");
				// Unlisted sizes return null.
				default:
					return null;
			}
		}

		/// <summary>
		/// Prepares a child for the Middle accessory: with calculation paused, selects the
		/// Subproduct rule set when the order code offers one, sets option 01/01 to none, writes
		/// outer and then inner into part 666 option 01, forces rules on 01/01, fixes the child
		/// strategy, and for parent serie 1554 copies one output property. Calculation is
		/// reactivated at the end.
		/// </summary>
		private static void SynchronizeInternals(IProduct parentBusiness, IProduct childBusiness)
		{
			// Deactivated before the rule set switch and every write below.
			childBusiness.SetCalculationState(CalculationState.Deactivated);

			// The rule set is switched before the option writes that follow.
			SetSubProductRuleSetIfApplicable(childBusiness.Ordercode);

			// ocM01 is later cast to ISegmentView for ForceRules; the cast throws
			// InvalidCastException if the option does not implement it.
			var ocM01 = childBusiness.Ordercode.GetPart("01").GetOption("01");
			// Sets the child's 01/01 to none.
			ocM01.SetCurrent("none");
			// outer is written first and inner second, so inner is the last value set on part 666
			// option 01.
			childBusiness.Ordercode.GetPart("666").GetOption("01").SetCurrentSignatureValue("outer", true);
			// Second write to the same option.
			childBusiness.Ordercode.GetPart("666").GetOption("01").SetCurrentSignatureValue("inner", true);
			((ISegmentView)ocM01).ForceRules(true);

			// Sets a fixed strategy id regardless of the parent's strategy.
			childBusiness.StrategyId = Guid.Parse("0a153470-6baa-4735-b8df-e746b9a50106");

			// Only when the parent's Data.SerieId is 1554 is the output property with the listed
			// id copied; other series get no output copy.
			if (parentBusiness.Data.SerieId == 1554)
			{
				// Filters on both Output mode and the one fixed id, so at most the matching
				// properties are copied.
				foreach (var tp in parentBusiness.AllTechnicalProperties.Where(tp =>
					tp.Mode == TechnicalPropertyMode.Output &&
					tp.Id == Guid.Parse("17345564-67ce-459d-aadf-4a9affa3efa7")))
				{
					// The child must have a property under this id.
					childBusiness.TechnicalPropertiesByIdDict[tp.Id].Value = tp.Value;
				}
			}

			// Reactivates calculation after all writes.
			childBusiness.SetCalculationState(CalculationState.Activated);
		}

		/// <summary>
		/// Looks up IOCService through the global service locator and switches the order code to
		/// the Subproduct rule set only if its rule set names include that exact name. Returns
		/// SetRuleSetName's result, or false when the name is absent.
		/// </summary>
		private static bool SetSubProductRuleSetIfApplicable(IOrderCode orderCode)
		{
			// Stays false when the rule set is not offered.
			var success = false;
			// The locator must have an IOCService registered for this lookup to succeed.
			if (CommonServiceLocator.ServiceLocator.Current.GetInstance<IOCService>().GetAllRuleSetNames(orderCode)
				.Contains("Subproduct"))
			{
				// Result of the switch itself.
				success = orderCode.SetRuleSetName("Subproduct");
			}

			// True only when the name was offered and SetRuleSetName reported success.
			return success;
		}
	}
}
