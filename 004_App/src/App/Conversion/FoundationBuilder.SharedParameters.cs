/*
 * Writes shared parameter definitions into a file in the folder above the add-in's own folder, and
 * binds them to categories of the document held by RevitModelHelper so that elements of those
 * categories carry the parameters. AddProjectParameters binds a large fixed list in three category
 * batches, each parameter through a type binding. AddSharedParameters binds a short list, and its
 * reducedMode switch picks which parameters are bound. TryAddSharedParametersInTransaction runs
 * that reduced path inside a Revit transaction and turns any exception into false. Both adding
 * methods resolve the file and the definition group themselves, so neither relies on the other
 * having run first, and the file name they set on the Application object stays in effect after
 * they return.
 */
using System;
using System.Windows.Forms;
using System.IO;
using System.Reflection;
using Autodesk.Revit.DB;

namespace App.Conversion
{
	internal partial class FoundationBuilder
	{
		/// <summary>
		/// Every parameter here is bound through a type binding, and this method starts no
		/// transaction, so any transaction around these changes must come from its caller. The
		/// calls run top to bottom in three batches, each with its own category set: first two
		/// categories, then the first of them alone, then the second alone. The method has no false
		/// path. It returns true at the end, and any failure in the Revit or helper calls leaves as
		/// an exception.
		/// </summary>
		internal static bool AddProjectParameters()
		{
			// The two GetParent calls climb from the assembly file to its folder and then to that
			// folder's parent. The DirectoryInfo is turned into text by the concatenation, and the
			// looked-up text is appended with no separator added, so that text has to start with
			// its own separator. For an assembly in folder A\B, the file is sought directly under
			// A.
			string filePath = Directory.GetParent(Directory.GetParent(Assembly.GetExecutingAssembly().Location).FullName) + StringTable.LookupText179();
			if (!File.Exists(filePath))
			{
				// An empty file is created only when none exists, and Dispose closes the handle
				// that File.Create returns straight away, so the file is not held open when Revit
				// reads it next. An existing file is left untouched, so definitions already in it
				// stay there.
				File.Create(filePath).Dispose();
			}
			// The shared parameter file name belongs to the application, not the document. Setting
			// it here also changes the file the Revit session uses after this method returns.
			RevitModelHelper.Document.Application.SharedParametersFilename = filePath;
			// OpenSharedParameterFile reads the file named on the line above, which is why the
			// file name has to be assigned first.
			DefinitionFile defsFile = RevitModelHelper.Document.Application.OpenSharedParameterFile();
			DefinitionGroups groups = defsFile.Groups;
			// group is passed for all three parameters of the first batch, the first three of the
			// second batch and the first two of the third. Every other call passes type instead.
			ForgeTypeId group = GroupTypeId.Structural;
			// type is never assigned after this line, so each call that passes it hands the helper
			// a null group id. The name has no tie to the bindings; those are TypeBinding objects
			// in every call.
			ForgeTypeId type = null;
			string groupName = StringTable.LookupText176();
			// The indexer gives null when the file has no group by this name, as with a freshly
			// created empty file. In that case the group is created and then fetched again by
			// name.
			DefinitionGroup definitionGroup = groups[groupName];
			if (definitionGroup == null)
			{
				groups.Create(groupName);
				// The group is read back by name rather than kept from Create, so definitionGroup
				// refers to the file's group on both branches. Every later call writes its
				// definition into this one group.
				definitionGroup = groups[groupName];
			}
			// First batch: the set holds two categories looked up by name in the document's
			// settings, and the three parameters bound next apply to both categories.
			CategorySet categorySet = RevitModelHelper.Document.Application.Create.NewCategorySet();
			categorySet.Insert(RevitModelHelper.Document.Settings.Categories[StringTable.Fragment3934Len2()]);
			categorySet.Insert(RevitModelHelper.Document.Settings.Categories[StringTable.LookupText078()]);
			// Only the TypeBinding is passed on to the helper. The InstanceBinding built from the
			// same set is not passed to any call in this pass.
			TypeBinding typeBinding = RevitModelHelper.Document.Application.Create.NewTypeBinding(categorySet);
			InstanceBinding instanceBinding = RevitModelHelper.Document.Application.Create.NewInstanceBinding(categorySet);
			// These three parameters share the two-category type binding and the structural group:
			// two are text and one is a number.
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ProjectParamName(), SpecTypeId.String.Text, definitionGroup, typeBinding, group);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText183(), SpecTypeId.Number, definitionGroup, typeBinding, group);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ReadTextAt17132Length18(), SpecTypeId.String.Text, definitionGroup, typeBinding, group);
			// Each batch starts from a new, empty set rather than adding to the previous one. The
			// binding made next is therefore built from a set holding only the category inserted
			// below.
			categorySet = RevitModelHelper.Document.Application.Create.NewCategorySet();
			categorySet.Insert(RevitModelHelper.Document.Settings.Categories[StringTable.Fragment3934Len2()]);
			typeBinding = RevitModelHelper.Document.Application.Create.NewTypeBinding(categorySet);
			instanceBinding = RevitModelHelper.Document.Application.Create.NewInstanceBinding(categorySet);
			// Second batch, 82 parameters on the single category. The first three (two text, one
			// yes/no) carry the structural group, and the rest pass the null group id.
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText184(), SpecTypeId.String.Text, definitionGroup, typeBinding, group);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText185(), SpecTypeId.String.Text, definitionGroup, typeBinding, group);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText186(), SpecTypeId.Boolean.YesNo, definitionGroup, typeBinding, group);
			// The integer and number parameters from here mostly run as two integers followed by
			// one number. The exception is a run of eight integers in a row before the next
			// number.
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText187(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText188(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText189(), SpecTypeId.Number, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText190(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText191(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText192(), SpecTypeId.Number, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText193(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText194(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText195(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText196(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText197(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText198(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText199(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText200(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText201(), SpecTypeId.Number, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText202(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText203(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText204(), SpecTypeId.Number, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText205(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText206(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText207(), SpecTypeId.Number, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText208(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText209(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText210(), SpecTypeId.Number, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText211(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText212(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText213(), SpecTypeId.Number, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText214(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText215(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText216(), SpecTypeId.Number, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText217(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText218(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText219(), SpecTypeId.Number, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText220(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText221(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText222(), SpecTypeId.Number, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText223(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText224(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText225(), SpecTypeId.Number, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText226(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText227(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText228(), SpecTypeId.Number, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText229(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText230(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText231(), SpecTypeId.Number, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText232(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText233(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText234(), SpecTypeId.Number, definitionGroup, typeBinding, type);
			// The last 31 parameters of this batch are all text.
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText235(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText236(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText237(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText238(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText239(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText240(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText241(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText242(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText243(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText244(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText245(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText246(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText247(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText248(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText249(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText250(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText251(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText252(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText253(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText254(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText255(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText256(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText257(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText258(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText259(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText260(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText261(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText262(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText263(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText264(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.LookupText265(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			// Third batch, 62 parameters bound only to the second category of the first batch.
			categorySet = RevitModelHelper.Document.Application.Create.NewCategorySet();
			categorySet.Insert(RevitModelHelper.Document.Settings.Categories[StringTable.LookupText078()]);
			typeBinding = RevitModelHelper.Document.Application.Create.NewTypeBinding(categorySet);
			instanceBinding = RevitModelHelper.Document.Application.Create.NewInstanceBinding(categorySet);
			// Only these two numeric parameters in the third batch carry the structural group.
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ReadTextAt4034Length12(), SpecTypeId.Number, definitionGroup, typeBinding, group);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ReadTextAt3946Length16(), SpecTypeId.Number, definitionGroup, typeBinding, group);
			// The 36 numbered extra parameters from here repeat strictly as two integers then one
			// number, so every third one, starting with the third, is a number.
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName01(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName02(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName03(), SpecTypeId.Number, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName04(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName05(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName06(), SpecTypeId.Number, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName07(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName08(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName09(), SpecTypeId.Number, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName10(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName11(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName12(), SpecTypeId.Number, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName13(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName14(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName15(), SpecTypeId.Number, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName16(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName17(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName18(), SpecTypeId.Number, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName19(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName20(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName21(), SpecTypeId.Number, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName22(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName23(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName24(), SpecTypeId.Number, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName25(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName26(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName27(), SpecTypeId.Number, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName28(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName29(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName30(), SpecTypeId.Number, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName31(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName32(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName33(), SpecTypeId.Number, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName34(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName35(), SpecTypeId.Int.Integer, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName36(), SpecTypeId.Number, definitionGroup, typeBinding, type);
			// The remaining 24 numbered parameters, 37 through 60, are text and close the batch.
			// As everywhere in this method, each name comes from a StringTable method.
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName37(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName38(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName39(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName40(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName41(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName42(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName43(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName44(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName45(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName46(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName47(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName48(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName49(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName50(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName51(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName52(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName53(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName54(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName55(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName56(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName57(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName58(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName59(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ExtraParamName60(), SpecTypeId.String.Text, definitionGroup, typeBinding, type);
			// This line is reached only if every call above returned without throwing. After a
			// failure partway, this method undoes nothing itself, so the earlier calls' changes
			// are left for the caller to keep or roll back.
			return true;
		}

		/// <summary>
		/// With reducedMode set, it binds the two extra parameters, then the identity parameter,
		/// and stops. Without it, it binds the identity parameter and then the type text
		/// parameter. The identity parameter is bound on both paths.
		/// </summary>
		internal static bool AddSharedParameters(bool reducedMode = false)
		{
			// These are the same path steps as in AddProjectParameters. Because this method sets
			// the file name itself, it does not depend on that method having run first.
			string filePath = Directory.GetParent(Directory.GetParent(Assembly.GetExecutingAssembly().Location).FullName) + StringTable.LookupText179();
			if (!File.Exists(filePath))
			{
				File.Create(filePath).Dispose();
			}
			RevitModelHelper.Document.Application.SharedParametersFilename = filePath;
			DefinitionFile defsFile = RevitModelHelper.Document.Application.OpenSharedParameterFile();
			DefinitionGroups groups = defsFile.Groups;
			// The group name is the same as in AddProjectParameters, so definitions from both
			// methods end up in one group of the file.
			string groupName = StringTable.LookupText176();
			DefinitionGroup definitionGroup = groups[groupName];
			if (definitionGroup == null)
			{
				groups.Create(groupName);
				definitionGroup = groups[groupName];
			}
			// This empty set is replaced on every path below before any Insert. It only gives
			// categorySet a value for the branch that skips the reducedMode block.
			CategorySet categorySet = RevitModelHelper.Document.Application.Create.NewCategorySet();
			if (reducedMode)
			{
				// The reduced path binds two parameters to the same two categories, once as an
				// instance binding and once as a type binding, and builds a separate set with
				// identical contents for each.
				categorySet = RevitModelHelper.Document.Application.Create.NewCategorySet();
				categorySet.Insert(RevitModelHelper.Document.Settings.Categories[StringTable.LookupText180()]);
				categorySet.Insert(RevitModelHelper.Document.Settings.Categories[StringTable.LookupText078()]);
				InstanceBinding extraInstanceBinding = RevitModelHelper.Document.Application.Create.NewInstanceBinding(categorySet);
				// Instance binding in the identity data group, so each element of the two
				// categories holds its own value.
				RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ReadTextAt8760Length14(), SpecTypeId.String.Text, definitionGroup, extraInstanceBinding, GroupTypeId.IdentityData);
				categorySet = RevitModelHelper.Document.Application.Create.NewCategorySet();
				categorySet.Insert(RevitModelHelper.Document.Settings.Categories[StringTable.LookupText180()]);
				categorySet.Insert(RevitModelHelper.Document.Settings.Categories[StringTable.LookupText078()]);
				TypeBinding extraTypeBinding = RevitModelHelper.Document.Application.Create.NewTypeBinding(categorySet);
				// This type binding passes a null group id, which reaches the helper unchanged,
				// like the null ids in AddProjectParameters.
				RevitModelHelper.AddOrUpdateSharedParameter(StringTable.ReadTextAt5386Length18(), SpecTypeId.String.Text, definitionGroup, extraTypeBinding, null);
			}
			// This runs on both paths. With five categories it is the widest set in this file, and
			// it includes both categories of the reduced block and both used by
			// AddProjectParameters.
			categorySet = RevitModelHelper.Document.Application.Create.NewCategorySet();
			categorySet.Insert(RevitModelHelper.Document.Settings.Categories[StringTable.LookupText181()]);
			categorySet.Insert(RevitModelHelper.Document.Settings.Categories[StringTable.LookupText180()]);
			categorySet.Insert(RevitModelHelper.Document.Settings.Categories[StringTable.LookupText182()]);
			categorySet.Insert(RevitModelHelper.Document.Settings.Categories[StringTable.Fragment3934Len2()]);
			categorySet.Insert(RevitModelHelper.Document.Settings.Categories[StringTable.LookupText078()]);
			InstanceBinding identityBinding = RevitModelHelper.Document.Application.Create.NewInstanceBinding(categorySet);
			// An instance binding again, so every element in the five categories keeps its own
			// value of this parameter.
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.IdentityParamName(), SpecTypeId.String.Text, definitionGroup, identityBinding, GroupTypeId.IdentityData);
			// Reduced mode ends here, so the type text parameter below is never bound when
			// reducedMode is true.
			if (reducedMode) return true;
			// Full path only: three of the five categories above, without LookupText182 and
			// LookupText078, for one text parameter whose value is held per type.
			categorySet = RevitModelHelper.Document.Application.Create.NewCategorySet();
			categorySet.Insert(RevitModelHelper.Document.Settings.Categories[StringTable.LookupText181()]);
			categorySet.Insert(RevitModelHelper.Document.Settings.Categories[StringTable.LookupText180()]);
			categorySet.Insert(RevitModelHelper.Document.Settings.Categories[StringTable.Fragment3934Len2()]);
			TypeBinding typeBinding = RevitModelHelper.Document.Application.Create.NewTypeBinding(categorySet);
			RevitModelHelper.AddOrUpdateSharedParameter(StringTable.TypeTextParamName(), SpecTypeId.String.Text, definitionGroup, typeBinding, null);
			// Both paths return true. As in AddProjectParameters, failures arrive as exceptions,
			// which TryAddSharedParametersInTransaction turns into false.
			return true;
		}

		/// <summary>
		/// Runs the reduced path of AddSharedParameters in its own transaction, named from
		/// StringTable, and the return value tells whether it committed. Revit does not allow
		/// nesting one transaction inside another, so this method must be called while no other
		/// transaction is open on the document.
		/// </summary>
		internal static bool TryAddSharedParametersInTransaction()
		{
			// succeeded stays true unless the catch block runs, and both returns give this same
			// variable.
			bool succeeded = true;
			Transaction transaction = new Transaction(RevitModelHelper.Document, StringTable.LookupText178());
			// Start is called before the try block, so an exception from Start leaves the method
			// directly instead of producing false.
			transaction.Start();
			try
			{
				// The returned value is dropped. It is true on every path that returns, so only an
				// exception can signal failure here.
				AddSharedParameters(reducedMode: true);
				// Commit is inside the try block, so a failure while committing also lands in the
				// catch block and leads to a rollback.
				transaction.Commit();
			}
			catch (Exception)
			{
				// The exception object is discarded, so callers see only false and nothing of the
				// cause.
				succeeded = false;
				// Rolling back undoes what was bound since Start, including parameters the reduced
				// path bound before the exception, so a failed call leaves the document's bindings
				// as they were.
				transaction.RollBack();
				return succeeded;
			}
			// This line is reached only after a successful commit, so true here means the reduced
			// path's parameters are bound in the document.
			return succeeded;
		}
	}
}
