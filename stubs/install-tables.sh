#!/usr/bin/env sh
# Stand-in for the input method's installer: puts the stand-in default tables (stubs/tables) where
# the editor looks for the input method's own, Environment.SystemDirectory & "\IME\ELLATEC_HKIM\".
# Under Mono SystemDirectory is empty, so with MONO_IOMAP=all that is /IME/ELLATEC_HKIM (needs root).
set -e
dir=/IME/ELLATEC_HKIM
mkdir -p "$dir"
cp "$(dirname "$0")"/tables/*.tab "$dir"/
