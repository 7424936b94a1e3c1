Imports System.Math
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Frm_Route
    Inherits System.Windows.Forms.Form

    ' ---------------------------------------------------------------------
    ' Saisie des informations concernant les différents types de surfaces
    ' ( planeur, objets 3D, textures du sol , bois , parking , lignes )
    ' ON SAI3 UN NUMERO DE SURFACE 
    ' ---------------------------------------------------------------------

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents S_Planeur_Opt_Asphalte As System.Windows.Forms.RadioButton
    Friend WithEvents S_Planeur_Opt_Prairie As System.Windows.Forms.RadioButton
    Friend WithEvents S_Planeur_Opt_Gazon As System.Windows.Forms.RadioButton
    Friend WithEvents S_Planeur_L2 As System.Windows.Forms.Label
    Friend WithEvents S_Planeur_L1 As System.Windows.Forms.Label
    Friend WithEvents S_Piste_Fram_Type_Surf As System.Windows.Forms.GroupBox
    Friend WithEvents S_Piste_Opt_Gazon As System.Windows.Forms.RadioButton
    Friend WithEvents S_Piste_Opt_Asphalte As System.Windows.Forms.RadioButton
    Friend WithEvents S_Piste_Opt_Prairie As System.Windows.Forms.RadioButton
    Friend WithEvents S_Park_L_Resolution_Theor As System.Windows.Forms.Label
    Friend WithEvents S_Park_L_Resol_Theor As System.Windows.Forms.Label
    Friend WithEvents S_Ligne_Chk_Ferme As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox9 As System.Windows.Forms.PictureBox
    Friend WithEvents S_Ligne_Opt_8 As System.Windows.Forms.RadioButton
    Friend WithEvents S_Ligne_Opt_7 As System.Windows.Forms.RadioButton
    Friend WithEvents S_Ligne_Opt_6 As System.Windows.Forms.RadioButton
    Friend WithEvents S_Ligne_Opt_5 As System.Windows.Forms.RadioButton
    Friend WithEvents PictureBox10 As System.Windows.Forms.PictureBox

    Private S_Texture_Sol_Bitmap As Drawing.Bitmap
    ''' <summary>
    ''' A Graphics obtained from a bitmap is only usable while that bitmap is alive, so this field
    ''' and the bitmap above it must be replaced and disposed together. The same holds for the other
    ''' bitmap and Graphics pairs below.
    ''' </summary>
    Private Gl_Graphics_S_Texture_Sol_Bitmap As Drawing.Graphics

    Private DimResMaxTexture As Integer ' dimension max d'une texture par rapport à la longueur d'un arc

    ''' <summary>
    ''' Being a Double, this starts at 0. Dividing by it before it is set gives Infinity or NaN, not
    ''' an exception.
    ''' </summary>
    Private wCoeffReduc As Double


    ' Pour le traitement des objets textures ( redimensionnement ) déclaré ici car doit être 
    ' accessible dans plusieurs fonctions ( Dessin, mise à jour coeff réduc et affichage texte descriptif 

    Private S_Park_Bmp_Texture As Drawing.Bitmap
    ''' <summary>
    ''' Must be released before or together with S_Park_Bmp_Texture, and recreated whenever that
    ''' bitmap is replaced.
    ''' </summary>
    Private S_Park_graphics_Texture As Drawing.Graphics

    Private wPicBitmap As Drawing.Bitmap
    ''' <summary>
    ''' Must be released before or together with wPicBitmap, and recreated whenever that bitmap is
    ''' replaced.
    ''' </summary>
    Private wPicBitmap_Graphics As Drawing.Graphics

    ' idem code Bgl 

    Private S_Piste_Bmp_Texture As Drawing.Bitmap
    ''' <summary>
    ''' Must be released before or together with S_Piste_Bmp_Texture, and recreated whenever that
    ''' bitmap is replaced.
    ''' </summary>
    Private S_Piste_graphics_Texture As Drawing.Graphics
    ''' <summary>
    ''' Starts False and stays so until code in the class sets it.
    ''' </summary>
    Private bl_PisteTex_Trouv As Boolean

    ' pour la finalisation des différentes pistes et lignes 
    ' ( autopiste , voie ferrée , route , sentier , piste piéton , pas de tir , 
    Private LargeurTexturePiste As Integer
    ''' <summary>
    ''' Both start at 0 until set. An integer division with \ by either of them while still 0 throws
    ''' DivideByZeroException, but / gives Infinity.
    ''' </summary>
    Private HauteurTexturePiste As Integer

    ''' <summary>
    ''' DebuggerNonUserCode makes the debugger step over this designer-maintained code.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even when disposing the components container
        ' throws, so the form and its controls are still released.
        Try
            ' disposing is False when the finalizer calls this, and managed objects must not be
            ' touched then, so components is only disposed on an explicit Dispose. components
            ' stays Nothing when the designer added nothing that needs it, hence the check.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base Form disposes the controls in its Controls collection, which is what
            ' releases the group boxes, picture boxes, text boxes and buttons declared above.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
