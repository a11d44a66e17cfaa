#Region " Imports "


Imports MigrationMaster.FileUtils
Imports MigrationMaster.FieldNameFunctions
Imports MigrationMaster.MiscFunctions
Imports Core_FG
Imports MigrationMaster.DebugEngine
Imports Unit_Timing
Imports GarbageCollector.GC
Imports System.Windows.Forms
Imports MigrationMaster.CustomDataFunctions

Imports System.Drawing.Imaging
Imports System.Drawing.Graphics

Imports MigrationMaster.Article
Imports MigrationMaster.FileNamingFunctions
Imports MigrationMaster.ConversionHelper
Imports MigrationMaster.ApplicationOptions

Imports MigrationMaster.Wizard

Imports MigrationMaster.MigrationMaster_Globals
Imports MigrationMaster.PDF_Constants
Imports MigrationMaster.TextEncoding


Imports itextsharp.text
Imports itextsharp.text.pdf

Imports System.ComponentModel

Imports MigrationMaster.ImageConverter
Imports System.Math

Imports MigrationMaster.BelmeTecProcessing

Imports MigrationMaster.ImageProcessing
Imports MigrationMaster.WordFunctions
Imports MigrationMaster.DirectoryFunctions

Imports TUnZip
Imports TZipCrypt

Imports MigrationMaster_LicensingModule

Imports Microsoft.Win32
Imports Migration_Master.PdfSharp.Pdf
Imports Migration_Master.PdfSharp.Drawing
Imports MigrationMaster.BackupAndUpgrade

Imports MigrationMaster.BackupFunctions

Imports System.ComponentModel.Design

Imports System.ServiceProcess
Imports MigrationMaster.ArkConstants
Imports FileInspector
Imports MigrationMaster.FileInspectorSupport
Imports System.Data.OleDb
Imports PixTools.Utilities

Imports MigrationMaster.EmailFunctions
Imports MigrationMaster.WordHelper
Imports MigrationMaster.XMLFunctions
Imports MigrationMaster.WinFileExplorer
Imports System.Xml.Serialization

Imports MigrationMaster.Custom_SQL_Functions

Imports MigrationMaster.ScriptingCore
Imports MigrationMaster.CMCustomWizard
Imports DAO

Imports MigrationMaster.DAO_Helper
Imports RTBExVB

Imports PixTools.Misc


#End Region


Partial Public Class frmWizard
	Inherits System.Windows.Forms.Form



#Region " Static Fields And Properties "


	'   ************************************************************
	'   ******************** Static Fields And Properties **********
	'   ************************************************************


	'   *****************************************
	'   **************** UnitTiming *************
	Private Shared _UnitTiming As Boolean = False

	'   ********************************************************
	'   ******************** UnitTimer ********************
	Private Shared UnitTimer As New Unit_Timing.UnitTiming

#End Region


#Region " Instance Fields And Properties "

#End Region

End Class
