''' <summary>
''' Declares one tag type as a flat, fixed-size record with no methods of its own. The record's
''' layout is given only by the TagField attribute on each field. It opens with 16 bytes of padding,
''' then runs 166 sixteen-byte tag references in named groups separated by runs of 16-byte padding,
''' and closes with one 752-byte pad. The declared sizes add up to 4112, the same figure passed to
''' the Tag attribute and kept in HeaderLength. Every reference field gets its own new TAG_REFERENCE
''' when an instance is built, while every padding array stays Nothing until something assigns it.
''' </summary>
<Tag("dialogue", "udlg", "????", "????", 1, 4112)> _
Public Class DIALOGUE_TAG
    Inherits HaloTag

    ''' <summary>
    ''' The six constants repeat, in the same order, the six arguments of the Tag attribute on the
    ''' class. The attribute is written with literals rather than these names, so a change to either
    ''' side has to be copied to the other by hand, or the two will disagree.
    ''' </summary>
    Public Const Extension = "dialogue"
    ''' <summary>
    ''' Holds the same four-character string, "udlg", as the attribute's second argument.
    ''' </summary>
    Public Const FourCC = "udlg"
    ''' <summary>
    ''' Both parent codes are the same literal, equal to the attribute's third and fourth arguments,
    ''' and the two constants must change together with those arguments.
    ''' </summary>
    Public Const ParentFourCC = "????"
    Public Const GrandParentFourCC = "????"
    ''' <summary>
    ''' Declared As Short, while the matching attribute argument is the plain literal 1; both hold
    ''' the same value, and only this constant fixes the type.
    ''' </summary>
    Public Const Version As Short = 1
    ''' <summary>
    ''' Equals the sum of every size declared below. The three leading pads give 2 + 2 + 12 = 16,
    ''' the run of 16-byte fields gives 209 × 16 = 3344, and the last pad gives 752, for 16 + 3344 +
    ''' 752 = 4112. Adding, removing or resizing any field changes that sum, so this constant and
    ''' the attribute's last argument would have to move with it.
    ''' </summary>
    Public Const HeaderLength = 4112

    ''' <summary>
    ''' Padding fields are Byte() with no initializer, so each is Nothing on a fresh instance. The
    ''' three leading pads declare 2, 2 and 12 bytes, so the sizes declared before the first
    ''' reference add up to 16, the same size every later field declares.
    ''' </summary>
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
    <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_2 As Byte()
    ''' <summary>
    ''' From here to the final pad every field declares 16 bytes, so the summed size before any
    ''' field in this run is 16 plus 16 times the number of run fields ahead of it. For example,
    ''' idle noncombat starts at 16 and idle flee at 16 + 2 × 16 = 48. Each reference is created
    ''' with its own New, so no two fields share one TAG_REFERENCE object.
    ''' </summary>
    <TagField("idle noncombat", 16, TagFieldAttribute.FieldType.TagReference)> Public idle_noncombat As New TAG_REFERENCE
    <TagField("idle combat", 16, TagFieldAttribute.FieldType.TagReference)> Public idle_combat As New TAG_REFERENCE
    <TagField("idle flee", 16, TagFieldAttribute.FieldType.TagReference)> Public idle_flee As New TAG_REFERENCE
    ''' <summary>
    ''' Three 16-byte pads cover 64 to 112, between the idle group and the pain group. Dropping one
    ''' would pull every later field 16 bytes earlier in the summed layout and leave the total 16
    ''' short of HeaderLength.
    ''' </summary>
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_3 As Byte()
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_4 As Byte()
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_5 As Byte()
    ''' <summary>
    ''' The pain, scream, maimed and death entries form one unbroken run of 14 references, from 112
    ''' to 112 + 14 × 16 = 336 in summed declared size.
    ''' </summary>
    <TagField("pain body minor", 16, TagFieldAttribute.FieldType.TagReference)> Public pain_body_minor As New TAG_REFERENCE
    <TagField("pain body major", 16, TagFieldAttribute.FieldType.TagReference)> Public pain_body_major As New TAG_REFERENCE
    <TagField("pain shield", 16, TagFieldAttribute.FieldType.TagReference)> Public pain_shield As New TAG_REFERENCE
    <TagField("pain falling", 16, TagFieldAttribute.FieldType.TagReference)> Public pain_falling As New TAG_REFERENCE
    <TagField("scream fear", 16, TagFieldAttribute.FieldType.TagReference)> Public scream_fear As New TAG_REFERENCE
    <TagField("scream pain", 16, TagFieldAttribute.FieldType.TagReference)> Public scream_pain As New TAG_REFERENCE
    <TagField("maimed limb", 16, TagFieldAttribute.FieldType.TagReference)> Public maimed_limb As New TAG_REFERENCE
    <TagField("maimed head", 16, TagFieldAttribute.FieldType.TagReference)> Public maimed_head As New TAG_REFERENCE
    <TagField("death quiet", 16, TagFieldAttribute.FieldType.TagReference)> Public death_quiet As New TAG_REFERENCE
    <TagField("death violent", 16, TagFieldAttribute.FieldType.TagReference)> Public death_violent As New TAG_REFERENCE
    <TagField("death falling", 16, TagFieldAttribute.FieldType.TagReference)> Public death_falling As New TAG_REFERENCE
    <TagField("death agonizing", 16, TagFieldAttribute.FieldType.TagReference)> Public death_agonizing As New TAG_REFERENCE
    <TagField("death instant", 16, TagFieldAttribute.FieldType.TagReference)> Public death_instant As New TAG_REFERENCE
    <TagField("death flying", 16, TagFieldAttribute.FieldType.TagReference)> Public death_flying As New TAG_REFERENCE
    ''' <summary>
    ''' A single 16-byte pad, from 336 to 352, is the only one-pad gap between reference groups;
    ''' every other gap is two to six pads.
    ''' </summary>
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_6 As Byte()
    ''' <summary>
    ''' Four damaged references run from 352 to 416. Four pads then take 64 bytes, so the next
    ''' reference starts at 480.
    ''' </summary>
    <TagField("damaged friend", 16, TagFieldAttribute.FieldType.TagReference)> Public damaged_friend As New TAG_REFERENCE
    <TagField("damaged friend player", 16, TagFieldAttribute.FieldType.TagReference)> Public damaged_friend_player As New TAG_REFERENCE
    <TagField("damaged enemy", 16, TagFieldAttribute.FieldType.TagReference)> Public damaged_enemy As New TAG_REFERENCE
    <TagField("damaged enemy cm", 16, TagFieldAttribute.FieldType.TagReference)> Public damaged_enemy_cm As New TAG_REFERENCE
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_7 As Byte()
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_8 As Byte()
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_9 As Byte()
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_10 As Byte()
    ''' <summary>
    ''' The seventeen hurt references run from 480 to 480 + 17 × 16 = 752. Friend entries come
    ''' first, then enemy entries, and from the bullet entry onward each enemy entry names one
    ''' cause.
    ''' </summary>
    <TagField("hurt friend", 16, TagFieldAttribute.FieldType.TagReference)> Public hurt_friend As New TAG_REFERENCE
    <TagField("hurt friend re", 16, TagFieldAttribute.FieldType.TagReference)> Public hurt_friend_re As New TAG_REFERENCE
    <TagField("hurt friend player", 16, TagFieldAttribute.FieldType.TagReference)> Public hurt_friend_player As New TAG_REFERENCE
    <TagField("hurt enemy", 16, TagFieldAttribute.FieldType.TagReference)> Public hurt_enemy As New TAG_REFERENCE
    <TagField("hurt enemy re", 16, TagFieldAttribute.FieldType.TagReference)> Public hurt_enemy_re As New TAG_REFERENCE
    <TagField("hurt enemy cm", 16, TagFieldAttribute.FieldType.TagReference)> Public hurt_enemy_cm As New TAG_REFERENCE
    <TagField("hurt enemy bullet", 16, TagFieldAttribute.FieldType.TagReference)> Public hurt_enemy_bullet As New TAG_REFERENCE
    <TagField("hurt enemy needler", 16, TagFieldAttribute.FieldType.TagReference)> Public hurt_enemy_needler As New TAG_REFERENCE
    <TagField("hurt enemy plasma", 16, TagFieldAttribute.FieldType.TagReference)> Public hurt_enemy_plasma As New TAG_REFERENCE
    <TagField("hurt enemy sniper", 16, TagFieldAttribute.FieldType.TagReference)> Public hurt_enemy_sniper As New TAG_REFERENCE
    <TagField("hurt enemy grenade", 16, TagFieldAttribute.FieldType.TagReference)> Public hurt_enemy_grenade As New TAG_REFERENCE
    <TagField("hurt enemy explosion", 16, TagFieldAttribute.FieldType.TagReference)> Public hurt_enemy_explosion As New TAG_REFERENCE
    <TagField("hurt enemy melee", 16, TagFieldAttribute.FieldType.TagReference)> Public hurt_enemy_melee As New TAG_REFERENCE
    <TagField("hurt enemy flame", 16, TagFieldAttribute.FieldType.TagReference)> Public hurt_enemy_flame As New TAG_REFERENCE
    <TagField("hurt enemy shotgun", 16, TagFieldAttribute.FieldType.TagReference)> Public hurt_enemy_shotgun As New TAG_REFERENCE
    <TagField("hurt enemy vehicle", 16, TagFieldAttribute.FieldType.TagReference)> Public hurt_enemy_vehicle As New TAG_REFERENCE
    <TagField("hurt enemy mountedweapon", 16, TagFieldAttribute.FieldType.TagReference)> Public hurt_enemy_mountedweapon As New TAG_REFERENCE
    ''' <summary>
    ''' Three pads span 752 to 800 and close the hurt group.
    ''' </summary>
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_11 As Byte()
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_12 As Byte()
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_13 As Byte()
    ''' <summary>
    ''' The killed group is the largest run: 28 references from 800 to 800 + 28 × 16 = 1248, ending
    ''' with killing spree. Up to the sentinel pair, each name ending in cm directly follows the
    ''' same name without it. The cause-specific entries after that have no cm partner.
    ''' </summary>
    <TagField("killed friend", 16, TagFieldAttribute.FieldType.TagReference)> Public killed_friend As New TAG_REFERENCE
    <TagField("killed friend cm", 16, TagFieldAttribute.FieldType.TagReference)> Public killed_friend_cm As New TAG_REFERENCE
    <TagField("killed friend player", 16, TagFieldAttribute.FieldType.TagReference)> Public killed_friend_player As New TAG_REFERENCE
    <TagField("killed friend player cm", 16, TagFieldAttribute.FieldType.TagReference)> Public killed_friend_player_cm As New TAG_REFERENCE
    <TagField("killed enemy", 16, TagFieldAttribute.FieldType.TagReference)> Public killed_enemy As New TAG_REFERENCE
    <TagField("killed enemy cm", 16, TagFieldAttribute.FieldType.TagReference)> Public killed_enemy_cm As New TAG_REFERENCE
    <TagField("killed enemy player", 16, TagFieldAttribute.FieldType.TagReference)> Public killed_enemy_player As New TAG_REFERENCE
    <TagField("killed enemy player cm", 16, TagFieldAttribute.FieldType.TagReference)> Public killed_enemy_player_cm As New TAG_REFERENCE
    <TagField("killed enemy covenant", 16, TagFieldAttribute.FieldType.TagReference)> Public killed_enemy_covenant As New TAG_REFERENCE
    <TagField("killed enemy covenant cm", 16, TagFieldAttribute.FieldType.TagReference)> Public killed_enemy_covenant_cm As New TAG_REFERENCE
    <TagField("killed enemy floodcombat", 16, TagFieldAttribute.FieldType.TagReference)> Public killed_enemy_floodcombat As New TAG_REFERENCE
    <TagField("killed enemy floodcombat cm", 16, TagFieldAttribute.FieldType.TagReference)> Public killed_enemy_floodcombat_cm As New TAG_REFERENCE
    <TagField("killed enemy floodcarrier", 16, TagFieldAttribute.FieldType.TagReference)> Public killed_enemy_floodcarrier As New TAG_REFERENCE
    <TagField("killed enemy floodcarrier cm", 16, TagFieldAttribute.FieldType.TagReference)> Public killed_enemy_floodcarrier_cm As New TAG_REFERENCE
    <TagField("killed enemy sentinel", 16, TagFieldAttribute.FieldType.TagReference)> Public killed_enemy_sentinel As New TAG_REFERENCE
    <TagField("killed enemy sentinel cm", 16, TagFieldAttribute.FieldType.TagReference)> Public killed_enemy_sentinel_cm As New TAG_REFERENCE
    <TagField("killed enemy bullet", 16, TagFieldAttribute.FieldType.TagReference)> Public killed_enemy_bullet As New TAG_REFERENCE
    <TagField("killed enemy needler", 16, TagFieldAttribute.FieldType.TagReference)> Public killed_enemy_needler As New TAG_REFERENCE
    <TagField("killed enemy plasma", 16, TagFieldAttribute.FieldType.TagReference)> Public killed_enemy_plasma As New TAG_REFERENCE
    <TagField("killed enemy sniper", 16, TagFieldAttribute.FieldType.TagReference)> Public killed_enemy_sniper As New TAG_REFERENCE
    <TagField("killed enemy grenade", 16, TagFieldAttribute.FieldType.TagReference)> Public killed_enemy_grenade As New TAG_REFERENCE
    <TagField("killed enemy explosion", 16, TagFieldAttribute.FieldType.TagReference)> Public killed_enemy_explosion As New TAG_REFERENCE
    <TagField("killed enemy melee", 16, TagFieldAttribute.FieldType.TagReference)> Public killed_enemy_melee As New TAG_REFERENCE
    <TagField("killed enemy flame", 16, TagFieldAttribute.FieldType.TagReference)> Public killed_enemy_flame As New TAG_REFERENCE
    <TagField("killed enemy shotgun", 16, TagFieldAttribute.FieldType.TagReference)> Public killed_enemy_shotgun As New TAG_REFERENCE
    <TagField("killed enemy vehicle", 16, TagFieldAttribute.FieldType.TagReference)> Public killed_enemy_vehicle As New TAG_REFERENCE
    <TagField("killed enemy mountedweapon", 16, TagFieldAttribute.FieldType.TagReference)> Public killed_enemy_mountedweapon As New TAG_REFERENCE
    <TagField("killing spree", 16, TagFieldAttribute.FieldType.TagReference)> Public killing_spree As New TAG_REFERENCE
    ''' <summary>
    ''' Three pads span 1248 to 1296.
    ''' </summary>
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_14 As Byte()
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_15 As Byte()
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_16 As Byte()
    ''' <summary>
    ''' Thirteen references run from 1296 to 1296 + 13 × 16 = 1504, and every one of them has a name
    ''' ending in cm. The sixth is named anyone kill grenade cm; it sits where the player kill
    ''' pattern would put its grenade entry.
    ''' </summary>
    <TagField("player kill cm", 16, TagFieldAttribute.FieldType.TagReference)> Public player_kill_cm As New TAG_REFERENCE
    <TagField("player kill bullet cm", 16, TagFieldAttribute.FieldType.TagReference)> Public player_kill_bullet_cm As New TAG_REFERENCE
    <TagField("player kill needler cm", 16, TagFieldAttribute.FieldType.TagReference)> Public player_kill_needler_cm As New TAG_REFERENCE
    <TagField("player kill plasma cm", 16, TagFieldAttribute.FieldType.TagReference)> Public player_kill_plasma_cm As New TAG_REFERENCE
    <TagField("player kill sniper cm", 16, TagFieldAttribute.FieldType.TagReference)> Public player_kill_sniper_cm As New TAG_REFERENCE
    <TagField("anyone kill grenade cm", 16, TagFieldAttribute.FieldType.TagReference)> Public anyone_kill_grenade_cm As New TAG_REFERENCE
    <TagField("player kill explosion cm", 16, TagFieldAttribute.FieldType.TagReference)> Public player_kill_explosion_cm As New TAG_REFERENCE
    <TagField("player kill melee cm", 16, TagFieldAttribute.FieldType.TagReference)> Public player_kill_melee_cm As New TAG_REFERENCE
    <TagField("player kill flame cm", 16, TagFieldAttribute.FieldType.TagReference)> Public player_kill_flame_cm As New TAG_REFERENCE
    <TagField("player kill shotgun cm", 16, TagFieldAttribute.FieldType.TagReference)> Public player_kill_shotgun_cm As New TAG_REFERENCE
    <TagField("player kill vehicle cm", 16, TagFieldAttribute.FieldType.TagReference)> Public player_kill_vehicle_cm As New TAG_REFERENCE
    <TagField("player kill mountedweapon cm", 16, TagFieldAttribute.FieldType.TagReference)> Public player_kill_mountedweapon_cm As New TAG_REFERENCE
    <TagField("player killling spree cm", 16, TagFieldAttribute.FieldType.TagReference)> Public player_killling_spree_cm As New TAG_REFERENCE
    ''' <summary>
    ''' Three pads span 1504 to 1552.
    ''' </summary>
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_17 As Byte()
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_18 As Byte()
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_19 As Byte()
    ''' <summary>
    ''' Ten friend references run from 1552 to 1712. Two pads follow, so the next reference starts
    ''' at 1744.
    ''' </summary>
    <TagField("friend died", 16, TagFieldAttribute.FieldType.TagReference)> Public friend_died As New TAG_REFERENCE
    <TagField("friend player died", 16, TagFieldAttribute.FieldType.TagReference)> Public friend_player_died As New TAG_REFERENCE
    <TagField("friend killed by friend", 16, TagFieldAttribute.FieldType.TagReference)> Public friend_killed_by_friend As New TAG_REFERENCE
    <TagField("friend killed by friendly player", 16, TagFieldAttribute.FieldType.TagReference)> Public friend_killed_by_friendly_player As New TAG_REFERENCE
    <TagField("friend killed by enemy", 16, TagFieldAttribute.FieldType.TagReference)> Public friend_killed_by_enemy As New TAG_REFERENCE
    <TagField("friend killed by enemy player", 16, TagFieldAttribute.FieldType.TagReference)> Public friend_killed_by_enemy_player As New TAG_REFERENCE
    <TagField("friend killed by covenant", 16, TagFieldAttribute.FieldType.TagReference)> Public friend_killed_by_covenant As New TAG_REFERENCE
    <TagField("friend killed by flood", 16, TagFieldAttribute.FieldType.TagReference)> Public friend_killed_by_flood As New TAG_REFERENCE
    <TagField("friend killed by sentinel", 16, TagFieldAttribute.FieldType.TagReference)> Public friend_killed_by_sentinel As New TAG_REFERENCE
    <TagField("friend betrayed", 16, TagFieldAttribute.FieldType.TagReference)> Public friend_betrayed As New TAG_REFERENCE
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_20 As Byte()
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_21 As Byte()
    ''' <summary>
    ''' Thirteen references run from 1744 to 1952. The first seven cover sightings, a found body and
    ''' alliance changes, and the last six cover grenades.
    ''' </summary>
    <TagField("new combat alone", 16, TagFieldAttribute.FieldType.TagReference)> Public new_combat_alone As New TAG_REFERENCE
    <TagField("new enemy recent combat", 16, TagFieldAttribute.FieldType.TagReference)> Public new_enemy_recent_combat As New TAG_REFERENCE
    <TagField("old enemy sighted", 16, TagFieldAttribute.FieldType.TagReference)> Public old_enemy_sighted As New TAG_REFERENCE
    <TagField("unexpected enemy", 16, TagFieldAttribute.FieldType.TagReference)> Public unexpected_enemy As New TAG_REFERENCE
    <TagField("dead friend found", 16, TagFieldAttribute.FieldType.TagReference)> Public dead_friend_found As New TAG_REFERENCE
    <TagField("alliance broken", 16, TagFieldAttribute.FieldType.TagReference)> Public alliance_broken As New TAG_REFERENCE
    <TagField("alliance reformed", 16, TagFieldAttribute.FieldType.TagReference)> Public alliance_reformed As New TAG_REFERENCE
    <TagField("grenade throwing", 16, TagFieldAttribute.FieldType.TagReference)> Public grenade_throwing As New TAG_REFERENCE
    <TagField("grenade sighted", 16, TagFieldAttribute.FieldType.TagReference)> Public grenade_sighted As New TAG_REFERENCE
    <TagField("grenade startle", 16, TagFieldAttribute.FieldType.TagReference)> Public grenade_startle As New TAG_REFERENCE
    <TagField("grenade danger enemy", 16, TagFieldAttribute.FieldType.TagReference)> Public grenade_danger_enemy As New TAG_REFERENCE
    <TagField("grenade danger self", 16, TagFieldAttribute.FieldType.TagReference)> Public grenade_danger_self As New TAG_REFERENCE
    <TagField("grenade danger friend", 16, TagFieldAttribute.FieldType.TagReference)> Public grenade_danger_friend As New TAG_REFERENCE
    ''' <summary>
    ''' Two pads span 1952 to 1984.
    ''' </summary>
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_22 As Byte()
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_23 As Byte()
    ''' <summary>
    ''' Twenty-one references run from 1984 to 1984 + 21 × 16 = 2320, the second-longest run.
    ''' Wherever a name has a partner ending in re, the two sit next to each other, with the re form
    ''' second.
    ''' </summary>
    <TagField("new combat group re", 16, TagFieldAttribute.FieldType.TagReference)> Public new_combat_group_re As New TAG_REFERENCE
    <TagField("new combat nearby re", 16, TagFieldAttribute.FieldType.TagReference)> Public new_combat_nearby_re As New TAG_REFERENCE
    <TagField("alert friend", 16, TagFieldAttribute.FieldType.TagReference)> Public alert_friend As New TAG_REFERENCE
    <TagField("alert friend re", 16, TagFieldAttribute.FieldType.TagReference)> Public alert_friend_re As New TAG_REFERENCE
    <TagField("alert lost contact", 16, TagFieldAttribute.FieldType.TagReference)> Public alert_lost_contact As New TAG_REFERENCE
    <TagField("alert lost contact re", 16, TagFieldAttribute.FieldType.TagReference)> Public alert_lost_contact_re As New TAG_REFERENCE
    <TagField("blocked", 16, TagFieldAttribute.FieldType.TagReference)> Public blocked As New TAG_REFERENCE
    <TagField("blocked re", 16, TagFieldAttribute.FieldType.TagReference)> Public blocked_re As New TAG_REFERENCE
    <TagField("search start", 16, TagFieldAttribute.FieldType.TagReference)> Public search_start As New TAG_REFERENCE
    <TagField("search query", 16, TagFieldAttribute.FieldType.TagReference)> Public search_query As New TAG_REFERENCE
    <TagField("search query re", 16, TagFieldAttribute.FieldType.TagReference)> Public search_query_re As New TAG_REFERENCE
    <TagField("search report", 16, TagFieldAttribute.FieldType.TagReference)> Public search_report As New TAG_REFERENCE
    <TagField("search abandon", 16, TagFieldAttribute.FieldType.TagReference)> Public search_abandon As New TAG_REFERENCE
    <TagField("search group abandon", 16, TagFieldAttribute.FieldType.TagReference)> Public search_group_abandon As New TAG_REFERENCE
    <TagField("group uncover", 16, TagFieldAttribute.FieldType.TagReference)> Public group_uncover As New TAG_REFERENCE
    <TagField("group uncover re", 16, TagFieldAttribute.FieldType.TagReference)> Public group_uncover_re As New TAG_REFERENCE
    <TagField("advance", 16, TagFieldAttribute.FieldType.TagReference)> Public advance As New TAG_REFERENCE
    <TagField("advance re", 16, TagFieldAttribute.FieldType.TagReference)> Public advance_re As New TAG_REFERENCE
    <TagField("retreat", 16, TagFieldAttribute.FieldType.TagReference)> Public retreat As New TAG_REFERENCE
    <TagField("retreat re", 16, TagFieldAttribute.FieldType.TagReference)> Public retreat_re As New TAG_REFERENCE
    <TagField("cover", 16, TagFieldAttribute.FieldType.TagReference)> Public cover As New TAG_REFERENCE
    ''' <summary>
    ''' Four pads take 64 bytes, from 2320 to 2384.
    ''' </summary>
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_24 As Byte()
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_25 As Byte()
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_26 As Byte()
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_27 As Byte()
    ''' <summary>
    ''' Twenty-three references run from 2384 to 2384 + 23 × 16 = 2752, the run that ends with
    ''' pleading.
    ''' </summary>
    <TagField("sighted friend player", 16, TagFieldAttribute.FieldType.TagReference)> Public sighted_friend_player As New TAG_REFERENCE
    <TagField("shooting", 16, TagFieldAttribute.FieldType.TagReference)> Public shooting As New TAG_REFERENCE
    <TagField("shooting vehicle", 16, TagFieldAttribute.FieldType.TagReference)> Public shooting_vehicle As New TAG_REFERENCE
    <TagField("shooting berserk", 16, TagFieldAttribute.FieldType.TagReference)> Public shooting_berserk As New TAG_REFERENCE
    <TagField("shooting group", 16, TagFieldAttribute.FieldType.TagReference)> Public shooting_group As New TAG_REFERENCE
    <TagField("shooting traitor", 16, TagFieldAttribute.FieldType.TagReference)> Public shooting_traitor As New TAG_REFERENCE
    <TagField("taunt", 16, TagFieldAttribute.FieldType.TagReference)> Public taunt As New TAG_REFERENCE
    <TagField("taunt re", 16, TagFieldAttribute.FieldType.TagReference)> Public taunt_re As New TAG_REFERENCE
    <TagField("flee", 16, TagFieldAttribute.FieldType.TagReference)> Public flee As New TAG_REFERENCE
    <TagField("flee re", 16, TagFieldAttribute.FieldType.TagReference)> Public flee_re As New TAG_REFERENCE
    <TagField("flee leader died", 16, TagFieldAttribute.FieldType.TagReference)> Public flee_leader_died As New TAG_REFERENCE
    <TagField("attempted flee", 16, TagFieldAttribute.FieldType.TagReference)> Public attempted_flee As New TAG_REFERENCE
    <TagField("attempted flee re", 16, TagFieldAttribute.FieldType.TagReference)> Public attempted_flee_re As New TAG_REFERENCE
    <TagField("lost contact", 16, TagFieldAttribute.FieldType.TagReference)> Public lost_contact As New TAG_REFERENCE
    <TagField("hiding finished", 16, TagFieldAttribute.FieldType.TagReference)> Public hiding_finished As New TAG_REFERENCE
    <TagField("vehicle entry", 16, TagFieldAttribute.FieldType.TagReference)> Public vehicle_entry As New TAG_REFERENCE
    <TagField("vehicle exit", 16, TagFieldAttribute.FieldType.TagReference)> Public vehicle_exit As New TAG_REFERENCE
    <TagField("vehicle woohoo", 16, TagFieldAttribute.FieldType.TagReference)> Public vehicle_woohoo As New TAG_REFERENCE
    <TagField("vehicle scared", 16, TagFieldAttribute.FieldType.TagReference)> Public vehicle_scared As New TAG_REFERENCE
    <TagField("vehicle collision", 16, TagFieldAttribute.FieldType.TagReference)> Public vehicle_collision As New TAG_REFERENCE
    <TagField("partially sighted", 16, TagFieldAttribute.FieldType.TagReference)> Public partially_sighted As New TAG_REFERENCE
    <TagField("nothing there", 16, TagFieldAttribute.FieldType.TagReference)> Public nothing_there As New TAG_REFERENCE
    <TagField("pleading", 16, TagFieldAttribute.FieldType.TagReference)> Public pleading As New TAG_REFERENCE
    ''' <summary>
    ''' Six pads make the widest gap between reference groups: 6 × 16 = 96 bytes, from 2752 to 2848.
    ''' </summary>
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_28 As Byte()
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_29 As Byte()
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_30 As Byte()
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_31 As Byte()
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_32 As Byte()
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_33 As Byte()
    ''' <summary>
    ''' Seven references run from 2848 to 2960. Four pads then reach 3024.
    ''' </summary>
    <TagField("surprise", 16, TagFieldAttribute.FieldType.TagReference)> Public surprise As New TAG_REFERENCE
    <TagField("berserk", 16, TagFieldAttribute.FieldType.TagReference)> Public berserk As New TAG_REFERENCE
    <TagField("melee attack", 16, TagFieldAttribute.FieldType.TagReference)> Public melee_attack As New TAG_REFERENCE
    <TagField("dive", 16, TagFieldAttribute.FieldType.TagReference)> Public dive As New TAG_REFERENCE
    <TagField("uncover exclamation", 16, TagFieldAttribute.FieldType.TagReference)> Public uncover_exclamation As New TAG_REFERENCE
    <TagField("leap attack", 16, TagFieldAttribute.FieldType.TagReference)> Public leap_attack As New TAG_REFERENCE
    <TagField("resurrection", 16, TagFieldAttribute.FieldType.TagReference)> Public resurrection As New TAG_REFERENCE
    ''' <summary>
    ''' These four pads span 2960 to 3024, with no reference between them.
    ''' </summary>
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_34 As Byte()
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_35 As Byte()
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_36 As Byte()
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_37 As Byte()
    ''' <summary>
    ''' Five references run from 3024 to 3104. Four more pads follow and end at 3168.
    ''' </summary>
    <TagField("celebration", 16, TagFieldAttribute.FieldType.TagReference)> Public celebration As New TAG_REFERENCE
    <TagField("check body enemy", 16, TagFieldAttribute.FieldType.TagReference)> Public check_body_enemy As New TAG_REFERENCE
    <TagField("check body friend", 16, TagFieldAttribute.FieldType.TagReference)> Public check_body_friend As New TAG_REFERENCE
    <TagField("shooting dead enemy", 16, TagFieldAttribute.FieldType.TagReference)> Public shooting_dead_enemy As New TAG_REFERENCE
    <TagField("shooting dead enemy player", 16, TagFieldAttribute.FieldType.TagReference)> Public shooting_dead_enemy_player As New TAG_REFERENCE
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_38 As Byte()
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_39 As Byte()
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_40 As Byte()
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_41 As Byte()
    ''' <summary>
    ''' This is the last reference run: eight fields from 3168 to 3296. No references are declared
    ''' after it.
    ''' </summary>
    <TagField("alone", 16, TagFieldAttribute.FieldType.TagReference)> Public alone As New TAG_REFERENCE
    <TagField("unscathed", 16, TagFieldAttribute.FieldType.TagReference)> Public unscathed As New TAG_REFERENCE
    <TagField("seriously wounded", 16, TagFieldAttribute.FieldType.TagReference)> Public seriously_wounded As New TAG_REFERENCE
    <TagField("seriously wounded re", 16, TagFieldAttribute.FieldType.TagReference)> Public seriously_wounded_re As New TAG_REFERENCE
    <TagField("massacre", 16, TagFieldAttribute.FieldType.TagReference)> Public massacre As New TAG_REFERENCE
    <TagField("massacre re", 16, TagFieldAttribute.FieldType.TagReference)> Public massacre_re As New TAG_REFERENCE
    <TagField("rout", 16, TagFieldAttribute.FieldType.TagReference)> Public rout As New TAG_REFERENCE
    <TagField("rout re", 16, TagFieldAttribute.FieldType.TagReference)> Public rout_re As New TAG_REFERENCE
    ''' <summary>
    ''' Four ordinary 16-byte pads bring the summed size to 3296 + 64 = 3360, the end of the run of
    ''' equal-sized fields.
    ''' </summary>
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_42 As Byte()
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_43 As Byte()
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_44 As Byte()
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_45 As Byte()
    ''' <summary>
    ''' The closing pad alone is 752 bytes, exactly what remains between 3360 and HeaderLength: 4112
    ''' − 3360 = 752. Turning a 16-byte pad above into a reference keeps the sum at 4112. Adding a
    ''' field without removing a pad would need this pad cut by the same number of bytes to keep the
    ''' sum unchanged.
    ''' </summary>
    <TagField("", 752, TagFieldAttribute.FieldType.Padding)> Public padding_46 As Byte()

End Class
