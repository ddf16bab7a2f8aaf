#!/bin/sh
# Writes the registry values IxnoVio reads (HKCU\Software\Prirevo\JalsarioEng) into Mono's
# per-user registry emulation: $HOME/.mono/registry/CurrentUser/software/prirevo/jalsarioeng/values.xml
# (Mono keeps key folders in lower case; value names keep their case and are matched exactly).
# The key's values.xml is rewritten as a whole.
#
# Usage: setup-registry.sh [DATA_DIR]      DATA_DIR defaults to the folder holding this script.
#
# PanelDir   = DATA_DIR/  data root: Materials, Curved, Covers, Borders, Configurations, Customs,
#                         Data, Images, PositionNames.dat (the code appends "Configurations\..." etc.)
# CabinetDir = DATA_DIR/  DefaultNames.dat
# ApplDir    = DATA_DIR   no trailing slash: the code appends "\Images\FaceRef.png", "\JalsarioEng.lic"
# Paths hold backslashes once the code has joined them: run the program with MONO_IOMAP=all.
set -e

dir=${1:-$(dirname "$0")}
dir=$(cd "$dir" && pwd)

esc() {
    printf '%s' "$1" | sed -e 's/&/\&amp;/g' -e 's/</\&lt;/g' -e 's/>/\&gt;/g' -e 's/"/\&quot;/g'
}
d=$(esc "$dir")

key="${HOME:?HOME is not set}/.mono/registry/CurrentUser/software/prirevo/jalsarioeng"
mkdir -p "$key"
cat > "$key/values.xml" <<EOF
<values>
<value name="PanelDir" type="string">$d/</value>
<value name="ApplDir" type="string">$d</value>
<value name="CabinetDir" type="string">$d/</value>
<value name="Language" type="string">en-US</value>
<value name="ComboMaterialDropDownStyle" type="int">0</value>
<value name="InfoForSelectedPanels" type="int">5</value>
<value name="ColorOfBorderedEdges" type="string">Library</value>
<value name="ColorOfNoBorderedEdges" type="string">200,20,20</value>
</values>
EOF
echo "registry values written to $key/values.xml (data folder $dir)"
