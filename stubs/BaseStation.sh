#!/bin/sh
# Stand-in for the BaseStation host program, which is not rebuilt here. It only runs as a process
# named BaseStation until it is stopped (kill or Ctrl+C), so that the configurer's refusal to run
# or save while BaseStation runs can be tried. Mono names a process after its executable, so a
# copy of sleep is run under that name, with no folder in its command line.
dir=$(mktemp -d)
cp "$(command -v sleep)" "$dir/BaseStation"
PATH="$dir:$PATH" exec BaseStation infinity
